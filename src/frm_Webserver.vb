#Region "Imports"
Imports System
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Collections
Imports System.Linq
Imports System.Web
Imports System.ComponentModel
#End Region

''' <summary>
''' Hidden form that runs a small HTTP server on its own threads. It serves files from the WEB
''' folder beside the application and documents stored in the database. It builds the reservation
''' HTML page by filling @@...@@ placeholders, and it logs each request through UpdateListBox.
''' </summary>
Public Class frm_Webserver

#Region "Konstante, Variable"
    Friend Const basePath As String = "web"
    Friend Const Port As Integer = 9090
    Dim listener As HttpListener
    Dim mainThread As Thread
    ''' <summary>
    ''' Lets UpdateListBox queue itself onto the UI thread when it is called from the listener or
    ''' worker threads.
    ''' </summary>
    Private Delegate Sub updateListBoxHandler(msg As String)
    ''' <summary>
    ''' Kept upper-case with the leading dot, because ProcessRequest upper-cases the requested
    ''' extension before the Contains check. An extension that is not listed gets a 404.
    ''' </summary>
    Private Shared validExtensions() As String = {".HTM", ".HTML", ".CSS", ".JS", ".PNG", ".JPG", ".PDF", ".DOCX", ".DOC", ".XLSX", ".XLS", ".TXT"}
#End Region

#Region "Klassen und Prozeduren"

    ''' <summary>
    ''' Created once per incoming request and run on its own thread. It holds the listener context
    ''' it must answer and the form it reports to, and nothing is shared between workers except the
    ''' calls back into that form.
    ''' </summary>
    Private Class HttpRequestWorker
        Dim context As HttpListenerContext
        Dim caller As frm_Webserver
        ''' <summary>
        ''' Name/value pair from the query string. Both properties are declared without a type, so
        ''' callers receive Object and compare it through late binding.
        ''' </summary>
        Class MyItem
            Private m_sName As String 'local copy 
            Private m_sData As String 'local copy 
            Sub New(ByVal Name As String, ByVal Data As String)
                m_sName = Name
                m_sData = Data
            End Sub

            Public ReadOnly Property Name()
                Get
                    Name = m_sName
                End Get
            End Property

            Public ReadOnly Property Data()
                Get
                    Data = m_sData
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Only keeps the references; all the work happens in ProcessRequest, which must be called
        ''' once, because it closes the response in its Finally block.
        ''' </summary>
        Public Sub New(context As HttpListenerContext, f As frm_Webserver)
            Me.context = context
            Me.caller = f
        End Sub

        ''' <summary>
        ''' Concatenating with "" turns Nothing into an empty string before encoding. For example,
        ''' a&lt;b becomes a&amp;lt;b, so database text cannot inject markup into the page.
        ''' </summary>
        Private Shared Function HtmlText(value As Object) As String
            Return HttpUtility.HtmlEncode("" & value)
        End Function

        ''' <summary>
        ''' HTML-encodes first and then escapes for a JavaScript string. The value can then sit
        ''' inside the single-quoted Gantt literals and still be shown as HTML text next to the
        ''' &lt;br&gt; tags added around it.
        ''' </summary>
        Private Shared Function GanttText(value As Object) As String
            Return HttpUtility.JavaScriptStringEncode(HtmlText(value))
        End Function

        ''' <summary>
        ''' Turns a query into a list of MyItem pairs, keeping their order and any duplicates. For
        ''' example, Name=Tisch%201&amp;Anzahl=4&amp;x gives Name "Tisch 1" and Anzahl "4". The bare
        ''' x has no "=" and is dropped. Names are not URL-decoded, only values are.
        ''' </summary>
        Private Function GetRequestItemList(mURL As String) As ArrayList
            Dim r As String
            Dim mSplit() As String
            Dim mSubSplit() As String
            Dim i As Integer
            Dim mItemList As New ArrayList
            ' The query passed in by ProcessRequest comes from UriComponents.Query, which has no
            ' leading "?", so in that case the whole string is parsed.
            If InStr(mURL, "?", vbTextCompare) > 0 Then
                r = Mid(mURL, InStr(mURL, "?", vbTextCompare) + 1)
            Else
                r = mURL
            End If
            mSplit = Split(r, "&")
            For i = 0 To UBound(mSplit)
                mSubSplit = Split(mSplit(i), "=")
                ' A segment such as a=b=c keeps only "b" as its value; everything after the second
                ' "=" is lost.
                If UBound(mSubSplit) > 0 Then
                    ' Each value is decoded on its own, after the split, so an encoded & or = stays in it.
                    mItemList.Add(New MyItem(mSubSplit(0), HttpUtility.UrlDecode(mSubSplit(1), Encoding.GetEncoding("ISO-8859-1"))))
                End If
            Next
            Return mItemList
        End Function

        ''' <summary>
        ''' Returns the raw, undecoded value of the first segment whose name matches. When no name
        ''' matches, it returns Nothing, the function's default.
        ''' </summary>
        Private Function GetRequestItem(mURL As String, mmItem As String) As String
            Dim r As String
            Dim mSplit() As String
            Dim mSubSplit() As String
            Dim i As Integer
            If InStr(mURL, "?", vbTextCompare) > 0 Then
                r = Mid(mURL, InStr(mURL, "?", vbTextCompare) + 1)
            Else
                r = mURL
            End If
            mSplit = Split(r, "&")
            For i = 0 To UBound(mSplit)
                mSubSplit = Split(mSplit(i), "=")
                If mSubSplit(0) = mmItem Then
                    GetRequestItem = mSubSplit(1)
                    Exit For
                End If
            Next
        End Function

        ''' <summary>
        ''' Linear search that returns the Data of the first item with this name, or Nothing if
        ''' there is none. Callers compare the result with "", and in VB a Nothing string equals "",
        ''' so a missing field counts as empty.
        ''' </summary>
        Private Function GetRequestItemFromList(mmItem As String, mList As ArrayList) As String
            For Each r As MyItem In mList
                If r.Name = mmItem Then
                    GetRequestItemFromList = r.Data
                    Exit For
                End If
            Next
        End Function

        ''' <summary>
        ''' Handles the X buttons, which ProcessRequest names DEL_&lt;Termin_ID&gt;. Only the first
        ''' item whose name contains DEL_ is acted on. The result is True when such an item exists
        ''' and False otherwise, and the caller ignores it.
        ''' </summary>
        Private Function SearchTerminIDForDelete(mList As ArrayList) As Boolean
            For Each r As MyItem In mList
                ' This match ignores case, but the Replace below is case-sensitive. A name such as
                ' del_5 is therefore found, yet it fails to parse and deletes nothing.
                If InStr(1, r.Name, "DEL_", vbTextCompare) > 0 Then
                    Dim sql As String
                    Dim mmTerminID As Long
                    ' For example, DEL_42 becomes 42 and sends "Delete from Termine where
                    ' Termin_ID=42". Because the ID passes through Long, only digits reach the SQL
                    ' text.
                    If Long.TryParse(Replace(r.Name, "DEL_", ""), mmTerminID) Then
                        sql = "Delete from Termine where Termin_ID=" & mmTerminID
                        SendSQL(sql)
                    End If
                    ' Set even when parsing failed, so True means a delete button was pressed, not
                    ' that a row was removed.
                    SearchTerminIDForDelete = True
                    Exit For
                End If
            Next
        End Function

        ''' <summary>
        ''' Answers one request. Non-GET requests, an empty path or an unlisted extension get 404.
        ''' Binary types are streamed from the database or from disk. Text types are read from the
        ''' WEB folder, and HTML pages first have their placeholders filled from the query and the
        ''' reservation tables. Any exception becomes a 500, and the response is always closed.
        ''' </summary>
        Public Sub ProcessRequest()
            Dim mRequestIP As String = context.Request.HttpMethod & " " & context.Request.Url.ToString
            caller.UpdateListBox(mRequestIP)
            Dim url As Uri = context.Request.Url
            ' Shadows the class constant. It holds the decoded URL path, for example
            ' /web/index.htm.
            Dim basePath As String = url.GetComponents(UriComponents.Path, UriFormat.SafeUnescaped)
            Debug.WriteLine(basePath)
            Dim querystring As String = url.GetComponents(UriComponents.Query, UriFormat.SafeUnescaped)
            Dim items() As String = New String() {}
            Dim filepath As String = String.Empty
            Dim extension As String = String.Empty
            Dim response = context.Response
            Dim displayMessage As Boolean
            Try

                If context.Request.HttpMethod.ToUpper() <> "GET" OrElse String.IsNullOrEmpty(basePath) Then
                    displayMessage = True
                Else
                    ' Only the last path segment is used. A request such as /web/sub/a.css is
                    ' served from WEB\a.css, so the folder has no subdirectories as far as URLs
                    ' go.
                    items = basePath.Split("/"c)
                    filepath = Path.Combine(GetAppPath() & "\WEB", items(UBound(items)))
                    extension = Path.GetExtension(items(UBound(items)).ToUpper())
                    displayMessage = Not validExtensions.Contains(extension)
                End If
                ' Binary types are written as raw bytes without touching the text encoding. Every
                ' other listed extension falls through to the text branch below.
                If Not displayMessage AndAlso (GetContentType(extension) = "image/png" Or GetContentType(extension) = "application/pdf" Or GetContentType(extension) = "application/msexcel" Or GetContentType(extension) = "application/msword" Or GetContentType(extension) = "text/plain" Or GetContentType(extension) = "image/jpeg") Then
                    response.AddHeader("Cache-Control", "no-cache")
                    response.AddHeader("Pragma", "no-cache")
                    response.StatusCode = 200
                    response.ContentType = GetContentType(filepath)
                    ' Every binary type here except image/png is read from the Dokumente table
                    ' instead of from disk. The file name in the URL then only chooses the content
                    ' type.
                    If GetContentType(extension) = "application/pdf" Or GetContentType(extension) = "application/msexcel" Or GetContentType(extension) = "text/plain" Or GetContentType(extension) = "image/jpeg" Or GetContentType(extension) = "application/msword" Then
                        Dim conn As New SqlClient.SqlConnection(DatabaseSQLConnect)
                        Dim da As New SqlClient.SqlDataAdapter("Select * From Dokumente where Dokument_ID=@DokumentID", conn)
                        ' Expects a query of the form DID=17, which becomes the parameter value
                        ' 17. Any other query text is passed on as it stands.
                        da.SelectCommand.Parameters.AddWithValue("@DokumentID", Replace(querystring, "DID=", ""))
                        Dim ds As New DataSet
                        Dim dRow As DataRow
                        Dim data() As Byte
                        Dim length As Long
                        conn.Open()
                        da.Fill(ds, "Dokumente")
                        conn.Close()
                        ' When no document matches, Rows(0) throws, and the Catch answers with
                        ' status 500.
                        dRow = ds.Tables("Dokumente").Rows(0)
                        data = dRow.Item("Dokument")
                        length = data.Length
                        Dim stream As System.IO.Stream
                        stream = response.OutputStream
                        stream.Write(data, 0, length)
                        stream.Close()

                        conn = Nothing
                        da = Nothing
                        ds = Nothing
                    Else
                        ' PNG images are the only binary type read from the WEB folder.
                        Dim buffer As Byte() = System.IO.File.ReadAllBytes(filepath)
                        Dim outputStream As System.IO.Stream = response.OutputStream
                        outputStream.Write(buffer, 0, buffer.Length)
                        outputStream.Close()
                    End If

                ElseIf Not displayMessage Then
                    'register the file with the proper Content Type Mime.
                    response.AddHeader("Cache-Control", "no-cache")
                    response.AddHeader("Pragma", "no-cache")
                    response.StatusCode = 200
                    'For ASCII / Western European files use
                    Dim TextEncoding = Encoding.Default
                    response.ContentEncoding = TextEncoding
                    response.ContentType = GetContentType(extension)

                    ' Read and later re-encoded with Encoding.Default, so the bytes sent match the
                    ' ContentEncoding header set above.
                    Dim buffer As String = System.IO.File.ReadAllText(filepath)

                    ' Only HTML pages go through placeholder filling. Other text files, such as
                    ' CSS or JS, are sent as they are.
                    If GetContentType(extension) = "text/html" Then
                        Dim myList As ArrayList
                        Dim mmDate As String
                        Dim mmName As String
                        Dim mmRaumID As String
                        Dim mmTime As String
                        Dim mmAnzahl As String
                        Dim mmAnlass As String
                        Dim mmSpeichern As String
                        Dim mmLastCall As String
                        Dim mmAnzeigen As String
                        Dim mmSuche As String
                        Dim LastTerminID As Long
                        Dim mmBemerkung As String
                        Dim mmRaumReserviert As String

                        Dim mmText As String
                        Dim mTermin As Termin
                        Dim mmRaum As Raum
                        Dim mmTisch As Object
                        Dim mmTischListe As Collection
                        Dim mT As String

                        Dim mmAnzeigeAlle As Boolean
                        ' All form fields are read from the same parsed list. A field missing from
                        ' the query comes back as Nothing and acts as "" below.
                        myList = GetRequestItemList(querystring)
                        mmDate = GetRequestItemFromList("date", myList)
                        mmName = GetRequestItemFromList("Name", myList)
                        mmRaumID = GetRequestItemFromList("RaumID", myList)
                        mmTime = GetRequestItemFromList("Time", myList)
                        mmAnzahl = GetRequestItemFromList("Anzahl", myList)
                        mmAnlass = GetRequestItemFromList("AnlassID", myList)
                        mmSpeichern = GetRequestItemFromList("Speichern", myList)
                        mmLastCall = GetRequestItemFromList("LastCall", myList)
                        mmBemerkung = GetRequestItemFromList("Bemerkung", myList)
                        mmRaumReserviert = GetRequestItemFromList("RaumReserviert", myList)

                        mmAnzeigen = GetRequestItemFromList("Anzeigen", myList)
                        mmSuche = GetRequestItemFromList("Suche", myList)
                        ' A search switches to the all-reservations view and resets the selected
                        ' date to now.
                        If mmSuche <> "" Then
                            mmAnzeigen = "Alle"
                            mmDate = Now
                            mmAnzeigeAlle = True
                        End If
                        ' A form with Speichern creates a reservation; any other request may
                        ' delete one instead. The two never happen in the same request.
                        If mmSpeichern <> "" Then
                            'Termin Speichern
                            mTermin = New Termin(True, Nothing)
                            mTermin.Termin_Angelegt_Am = Now
                            mTermin.Termin_Angelegt_von_ID = 0
                            mTermin.Termin_Angelegt_von_Terminal_ID = 0
                            mTermin.Termin_Anlass_ID = mmAnlass
                            mTermin.Termin_Anzahl_Personen = mmAnzahl
                            mTermin.Termin_Raum_ID = mmRaumID
                            mTermin.Termin_VonDatumUhrzeit = mmDate & " " & mmTime & ":00"
                            mTermin.Termin_Telefonnummer = mmLastCall
                            mTermin.Termin_Bemerkung = mmBemerkung
                            ' A name that contains # is resolved to a customer ID by
                            ' GetKundeIDFromWeb; any other name is stored as a free guest name.
                            If InStr(1, mmName, "#", vbTextCompare) > 0 Then
                                mTermin.Termin_Kunde_ID = GetKundeIDFromWeb(mmName)
                            Else
                                mTermin.Termin_FreierGastname = mmName
                            End If
                            mTermin.Termin_Dauer = TerminStandardDauerMin
                            '*************** Tisch speichern
                            If mmRaumReserviert = "1" Then
                                mmRaum = New Raum(mmRaumID, "")
                                ' Reserving the complete room books every table in it. For
                                ' example, tables 3, 5 and 7 give "3,5,7," and then, after
                                ' trimming, "3,5,7".
                                mmTischListe = mmRaum.Raum_GetTische(mmRaumID)
                                For Each mmTisch In mmTischListe
                                    mT = mT & mmTisch.Tisch_ID & ","
                                Next
                                If mT <> "" Then mT = Strings.Left(mT, Len(mT) - 1)
                                mTermin.Termin_Tischcollection = mT
                                ' Replaces the person count from the form with the capacity of the
                                ' collected tables.
                                mTermin.Termin_Anzahl_Personen = GetTischMaxPersonenFromCollection(mT)
                            End If
                            ' The ID is read before Save and later written into @@LASTTERMINID@@.
                            LastTerminID = mTermin.Termin_ID
                            mTermin.Save()
                        Else
                            SearchTerminIDForDelete(myList)

                        End If
                        ' With no valid date and no view choice, today is shown. With "Alle" and
                        ' no valid date, today is shown in the all view. Any other invalid date
                        ' stays as it is and skips the tables below.
                        If IsDate(mmDate) = False And mmAnzeigen = "" Then
                            mmDate = Now
                        End If
                        If IsDate(mmDate) = False Then
                            If mmAnzeigen = "Alle" Then
                                mmDate = Now
                                mmAnzeigeAlle = True
                            End If
                        End If
                        ' Keeps the all view after a delete pressed on that view, because the
                        ' delete request carries both the DEL_ field and Anzeigen=Alle.
                        If InStr(1, querystring, "&DEL_", vbTextCompare) > 0 And mmAnzeigen = "Alle" Then
                            mmDate = Now
                            mmAnzeigeAlle = True
                        End If


                        If mmAnzeigeAlle = True Then buffer = Replace(buffer, "@@ANZEIGEALLE@@", "checked")
                        buffer = Replace(buffer, "@@SELECT_DATE@@", HtmlText(mmDate))
                        ' Built month first, then day, then year, without padding, for the
                        ' createDate calls in the page script.
                        buffer = Replace(buffer, "@@GANTTDATE@@", Month(mmDate) & "/" & DateAndTime.Day(mmDate) & "/" & Year(mmDate))
                        Dim mmTerminTabelle As New DataSet
                        Dim mmGanttTerminTabelle As New DataSet

                        ' The three table loads differ only in their flag arguments. The Gantt
                        ' load is made whatever view is chosen.
                        If IsNothing(mmDate) = False And IsDate(mmDate) Then
                            buffer = Replace(buffer, "@@PROGRESS@@", HTMLProgressbarRäume(DateValue(mmDate)))
                            If mmAnzeigeAlle = True Then
                                mmTerminTabelle = frm_Main.LoadTerminTabelle(mmSuche, 0, 0, DateValue(mmDate), 0, True, 0, False, False, True)
                            Else
                                mmTerminTabelle = frm_Main.LoadTerminTabelle(mmSuche, 0, 0, DateValue(mmDate), 0, False, 0, False, False, False)
                            End If
                            mmGanttTerminTabelle = frm_Main.LoadTerminTabelle(mmSuche, 0, 0, DateValue(mmDate), 0, True, 0, True, True, False)
                            Dim dRow As DataRow
                            Dim mmRaumTisch As String
                            Dim mmOldRaum As String
                            Dim mGanttDaten As String
                            Dim mmTermineHead As String
                            mT = ""

                            ' Groups consecutive rows by "Raum / Tisch", so the rows must arrive
                            ' with equal places next to each other. An unordered table would split
                            ' one place into several groups.
                            For Each dRow In mmGanttTerminTabelle.Tables(0).Rows
                                mmRaumTisch = dRow("Raum") & " / " & dRow("Tisch")
                                If mmRaumTisch = " / " Then mmRaumTisch = "Ohne Platz"
                                ' Starting a new group closes the previous one with "]}," when one
                                ' is open. The last group is closed after the loop.
                                If mmRaumTisch <> mmOldRaum Then
                                    mmOldRaum = mmRaumTisch
                                    If mT <> "" Then
                                        mGanttDaten = mGanttDaten & mT & "]},"
                                    Else
                                        mGanttDaten = mGanttDaten & mT
                                    End If
                                    ' A date before today draws no "Jetzt" marker. Today or later
                                    ' marks the current time, unpadded, so 14:05 is written as
                                    ' 14:5.
                                    If DateDiff("d", mmDate, Now) > 0 Then
                                        ' Each group opens with a zero-length silver placeholder
                                        ' activity.
                                        mT = "{description: '" & GanttText(mmRaumTisch) & "',thresholds: [],markers: [],activities: [{ code: 'REV', description: '', begin: createDate('00:00',1), end: createDate('00:00',1), color: 'silver' },"
                                    Else
                                        mT = "{description: '" & GanttText(mmRaumTisch) & "',thresholds: [],markers: [{ description: 'Jetzt', when: createDate('" & Hour(Now) & ":" & Minute(Now) & "'), onClick: null }],activities: [{ code: 'REV', description: '', begin: createDate('00:00',1), end: createDate('00:00',1), color: 'silver' },"

                                    End If

                                End If
                                ' Each reservation is drawn as one bar. It gets the first six
                                ' characters of a random colour's Name. Its end is the start plus
                                ' Dauer minutes, so 18:30 plus 90 gives 20:00. Commas are removed
                                ' from the name.
                                mT = mT & "{color: '#" & Mid(RandomRGBColor.Name, 1, 6) & "', code: 'REV', description: '" & GanttText(Replace(dRow("Name"), ",", "")) & "<br>" & GanttText(dRow("Anz")) & " Personen<br>" & GanttText(dRow("TBemerkung")) & "<br>" & GanttText(dRow("Anlass")) & "', begin: createDate('" & Format(dRow("Reservierdatum"), "HH:mm") & "'), end: createDate('" & Format(DateAdd("n", dRow("Dauer"), dRow("Reservierdatum")), "HH:mm") & "') },"

                            Next
                            mGanttDaten = mGanttDaten & mT & "]}"
                            buffer = Replace(buffer, "@@GANTTDATA@@", mGanttDaten)
                            Dim mmCount As Integer = mmTerminTabelle.Tables(0).Rows.Count

                            buffer = Replace(buffer, "@@ANZAHL@@", " | " & mmCount & " Reservierungen")
                            mmTermineHead = "<th></th><th>Name</th><th>Datum</th><th>Dauer (min)</th><th>Raum</th><th>Tisch</th><th>Kompl.</th><th>Anlass</th><th>Anz</th><th>Bemerkung</th><th>Tel</th><th>Dokumente</th>"


                            buffer = Replace(buffer, "@@TERMINEHEAD@@", mmTermineHead)
                            Dim raumreserviert As String

                            For Each r As DataRow In mmTerminTabelle.Tables(0).Rows
                                ' Rr marks a complete-room reservation and is shown as an X in the
                                ' Kompl. column.
                                If r("Rr") = True Then
                                    raumreserviert = "X"
                                Else
                                    raumreserviert = ""
                                End If
                                ' The first cell holds the DEL_<Termin_ID> button, and
                                ' SearchTerminIDForDelete reads it on the next request.
                                mmText = mmText & "<tr nowrap><td nowrap>" & HTMLButtonSubmitLoad("DEL_" & r("Termin_ID") & "", "X") & "</td><td nowrap>&nbsp;" & HtmlText(r("Name")) & "</td><td nowrap>&nbsp;" & HtmlText(r("Reservierdatum")) & "</td><td nowrap>&nbsp;" & HtmlText(r("Dauer")) & "</td><td nowrap>&nbsp;" & HtmlText(mNull(r("Raum"))) & "</td><td nowrap>&nbsp;" & HtmlText(mNull(r("Tisch"))) & "</td><td nowrap>&nbsp;" & raumreserviert & "</td><td nowrap>&nbsp;" & HtmlText(r("Anlass")) & "</td><td nowrap>&nbsp;" & HtmlText(r("Anz")) & "</td><td nowrap>&nbsp;" & HtmlText(r("TBemerkung")) & "</td><td nowrap>&nbsp;" & HtmlText(r("AngerufeneNr")) & "</td><td nowrap>&nbsp;" & LoadDokuments(r("Termin_ID")) & "</td></tr>"
                            Next

                            ' The entry row for a new reservation appears only in the single-day
                            ' view. It defaults to 16:00 and 2 persons, and the phone field is
                            ' pre-filled from GetLastCall.
                            If mmAnzeigeAlle = False Then mmText = mmText & "<tr nowrap><td nowrap></td><td nowrap>&nbsp;" & HTMLTextBoxLoad("Name", "") & "</td><td nowrap>&nbsp;" & mmDate & HTMLTextTimeBoxLoad("Time", "16:00") & "</td><td nowrap>&nbsp;</td><td nowrap>&nbsp;" & HTMLDropdownLoad("RaumID", "StammdatenRaum", "Raum_Bezeichnung", "Raum_ID", "", "asc") & "</td><td></td><td nowrap>&nbsp;" & HTMLCheckedLoad("RaumReserviert", "1", False) & "</td><td nowrap>&nbsp;" & HTMLDropdownLoad("AnlassID", "Anlass", "Anlass_text", "Anlass_ID", "Anlass_Order", "desc") & "</td><td nowrap>&nbsp;" & HTMLDropdownCounterLoad("Anzahl", 1, 100, 2) & "</td><td nowrap>" & HTMLOnlyTextBoxLoad("Bemerkung", mmBemerkung) & "</td><td nowrap>" & HTMLOnlyTextBoxLoad("LastCall", GetLastCall(DateAdd(DateInterval.Second, TimeFromLastCallToMakeTermin, Now), False)) & "</td></tr>"

                            buffer = Replace(buffer, "@@TERMINE@@", mmText)
                            buffer = Replace(buffer, "@@LASTTERMINID@@", LastTerminID)
                        Else
                            buffer = Replace(buffer, "@@TERMINE@@", "")
                            buffer = Replace(buffer, "@@TERMINEHEAD@@", "")
                        End If

                        buffer = Replace(buffer, "@@KUNDENLISTE@@", GetKundenliste(False))
                        ' Clears the placeholder only when it was not already filled above, for
                        ' example on an invalid date.
                        buffer = Replace(buffer, "@@PROGRESS@@", "")

                        ' The second Replace then removes the placeholder in the all view, so this
                        ' order must be kept.
                        If mmAnzeigeAlle = False Then buffer = Replace(buffer, "@@SUBMITSAVE@@", HTMLButtonSubmitLoad("Speichern", "Speichern"))
                        buffer = Replace(buffer, "@@SUBMITSAVE@@", "")
                        buffer = Replace(buffer, "@@SUCHE@@", HtmlText(mmSuche))
                    End If
                    ' ContentLength64 must be set before the first write to the output stream.
                    Dim data As Byte() = TextEncoding.GetBytes(buffer)
                    response.ContentLength64 = data.Length
                    Dim output As Stream = response.OutputStream
                    output.Write(data, 0, data.Length)
                    output.Close()
                Else
                    response.StatusCode = 404
                End If
            Catch ex As Exception
                ' Any failure, including a missing file or document, ends as 500 instead of
                ' stopping the worker thread.
                response.StatusCode = 500
            Finally
                response.Close()
            End Try

        End Sub

    End Class

    Private Sub frm_Webserver_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Keeps the server form out of sight; the listener is started in OnLoad.
        Me.Hide()
    End Sub

#End Region

#Region "Window Ereignisse"
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' Abort makes the blocking GetContext in mainRequestLoop throw, so the loop's Catch
        ' returns. Without it, Join would wait forever. The Catch logs through BeginInvoke, so the
        ' waiting UI thread is not needed to finish.
        listener.Abort()
        mainThread.Join()

    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' The listener loop runs on this thread so that GetContext does not block the UI.
        mainThread = New Thread(New ThreadStart(AddressOf mainRequestLoop))
        mainThread.Start()
    End Sub

    ''' <summary>
    ''' Safe to call from any thread. Off the UI thread it re-queues itself with BeginInvoke and
    ''' returns at once, without waiting.
    ''' </summary>
    Public Sub UpdateListBox(msg As String)
        If InvokeRequired Then
            ' invoke the method on the UI thread,
            ' as the current thread is not allowed
            ' to update the UI (controls).
            BeginInvoke(New updateListBoxHandler(AddressOf UpdateListBox), {msg})
        Else
            SetLog(msg)
            ' Any message that contains ERROR colours the main window's webserver label.
            If InStr(msg, "ERROR") > 0 Then
                frm_Main.lbl_Webserver.BackColor = Color.OrangeRed
            End If
        End If
    End Sub
    Private Sub mainRequestLoop()
        Dim mAddresses() As System.Net.IPAddress
        Dim mAddress As System.Net.IPAddress
        Try
            listener = New HttpListener()
            ' Listening on all host names usually needs a URL reservation or administrator rights.
            ' When it is missing, Start throws, and the Catch logs the netsh command to run.
            listener.Prefixes.Add("http://*:" + Port.ToString() + "/" + basePath + "/")
            listener.Start()
            mAddresses = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName()).AddressList

            ' The link shown to users uses the first address that DNS returns for this machine.
            mAddress = mAddresses(0)
            WebserverAccessUrl = "Http://" & mAddress.ToString & ":" & Port.ToString & "/" & basePath & "/index.htm"

            UpdateListBox("Init webserver with url " & WebserverAccessUrl)
            While True
                ' Blocks until a request arrives. Each request gets its own new thread, with no
                ' limit on how many run at once.
                Dim httpContext = listener.GetContext()
                'alle Zugriffe auf WEB Siten wird hier untergebutter
                Dim httpRequestWorker = New HttpRequestWorker(httpContext, Me)

                ' start a new thread to process the request.
                Dim processingThread = New Thread(AddressOf httpRequestWorker.ProcessRequest)
                processingThread.Start()
            End While
        Catch ex As Exception
            UpdateListBox("ERROR Init webserver failed => " & ex.ToString)

            Dim netsh As String = "netsh Http add urlacl url=http://*:" & Port & "/" & basePath & "/ user=%computername%\%username%"
            ' UpdateListBox colours the main window's label for these ERROR lines, on its own thread.
            UpdateListBox("ERROR Init webserver failed set => " & netsh)
            ' the listener was closed, so just exit.
            Return
        End Try

    End Sub

#End Region

#Region "Ereignisse"
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Lbl_Link_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_Link.LinkClicked
        ' Opens the address that mainRequestLoop built after the listener started.
        OpenShellfile(WebserverAccessUrl, True)
    End Sub

    Private Sub frm_Webserver_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

    End Sub
#End Region

End Class
