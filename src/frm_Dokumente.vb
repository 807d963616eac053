' Keeps files attached to one appointment (Termin_ID) in the Dokumente table and lists them in
' grid_Dokumente. New files come from the file dialog or from drag and drop. Both paths go through
' PushDokument, which inserts a row and then reloads the grid with ShowDokuments. Opening a
' document goes through ReceiveDokument, which writes the stored bytes to a tmp folder and records
' the file's write time in two fields. OpenFileAndSave then compares that time with the file's
' current write time and can push the edited file back as a new version.
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Strings
Public Class frm_Dokumente
    ''' <summary>
    ''' Filters every query on this form, so it must be set before the form loads.
    ''' </summary>
    Friend Termin_ID As Long
    ''' <summary>
    ''' Set by ReceiveDokument and read by OpenFileAndSave to find the extracted file again.
    ''' </summary>
    Friend LastOpenFilename As String
    ''' <summary>
    ''' Write time of the extracted file right after it was written, the baseline for detecting
    ''' edits.
    ''' </summary>
    Friend LastSaveFileDate As Date
    ''' <summary>
    ''' With a nonzero Dokument_ID, mFilename is an edited copy saved as a new row. With zero, the
    ''' file comes from mDragDropFilename or, if that is empty, from the dialog.
    ''' </summary>
    Private Sub PushDokument(Optional Dokument_ID As Long = 0, Optional mFilename As String = "", Optional mDragDropFilename As String = "")
        Dim cn As New SqlConnection(DatabaseSQLConnect)
        Dim ds As New DataSet
        Dim fs As FileStream

        If Dokument_ID <> 0 Then
            ' The adapter is filled before NewRow so the table has the Dokumente columns. The
            ' command builder supplies the INSERT that da.Update runs for the added row.
            Dim da As New SqlDataAdapter("Select * From Dokumente where Dokument_ID=" & Dokument_ID, cn)
            Dim mscb = New SqlCommandBuilder(da)
            da.MissingSchemaAction = MissingSchemaAction.AddWithKey
            fs = New FileStream(mFilename, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Read)
            Dim b(fs.Length) As Byte   ' allocate space for loading file
            fs.Read(b, 0, fs.Length) ' read in binary data of file
            fs.Close()
            cn.Open()
            da.Fill(ds, "Dokumente")
            Dim drRow As DataRow = ds.Tables("Dokumente").NewRow
            drRow("Dokument_Name") = Path.GetFileName(mFilename)
            drRow("Dokument") = b
            drRow("Dokument_Deaktiviert") = 0
            drRow("Termin_ID") = Termin_ID
            drRow("Dokument_Angelegt_von_ID") = Mitarbeiter_ID
            drRow("Dokument_ErstellDatum") = Now
            ds.Tables("Dokumente").Rows.Add(drRow)
            da.Update(ds, "Dokumente")
            ' With versions shown, the old row stays active beside the new one; otherwise only the
            ' newest row stays visible.
            If ch_ZeigeVersionen.Checked = True Then
            Else
                SendSQL("Update Dokumente set Dokument_Deaktiviert=1 where Dokument_ID=" & Dokument_ID)
            End If
            da = Nothing
            mscb = Nothing
        Else
            Dim da As New SqlDataAdapter("Select * From Dokumente where Termin_ID=" & Termin_ID, cn)
            Dim mscb = New SqlCommandBuilder(da)
            If mDragDropFilename <> "" Then
                mFilename = mDragDropFilename
            Else
                ' Cancelling the dialog or choosing no file leaves the method before any database
                ' access.
                If dia_File.ShowDialog() <> DialogResult.OK Then Exit Sub
                If dia_File.FileName = "" Then Exit Sub
                mFilename = dia_File.FileName
            End If
            da.MissingSchemaAction = MissingSchemaAction.AddWithKey
            fs = New FileStream(mFilename, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Read)
            Dim b(fs.Length) As Byte   ' allocate space for loading file
            fs.Read(b, 0, fs.Length) ' read in binary data of file
            fs.Close()
            cn.Open()
            da.Fill(ds, "Dokumente")
            Dim drRow As DataRow = ds.Tables("Dokumente").NewRow
            drRow("Dokument_Name") = Path.GetFileName(mFilename)
            drRow("Dokument") = b
            drRow("Dokument_Deaktiviert") = 0
            drRow("Termin_ID") = Termin_ID
            drRow("Dokument_Angelegt_von_ID") = Mitarbeiter_ID
            drRow("Dokument_ErstellDatum") = Now
            ds.Tables("Dokumente").Rows.Add(drRow)
            da.Update(ds, "Dokumente")
            da = Nothing
            mscb = Nothing
        End If

        fs = Nothing
        ds = Nothing
        cn.Close()
        cn = Nothing

        ShowDokuments()
    End Sub
    ''' <summary>
    ''' Reads the row matching both the current Termin_ID and the id. It writes the bytes to tmp
    ''' under the stored file name and returns that path.
    ''' </summary>
    Public Function ReceiveDokument(mDokument_ID As Long) As String
        Dim cn As New SqlConnection(DatabaseSQLConnect)
        Dim Dokument As Byte()
        Dim da As New SqlDataAdapter("Select * From Dokumente where Termin_ID=" & Termin_ID & " and Dokument_ID=" & mDokument_ID, cn)
        Dim mscb = New SqlCommandBuilder(da)
        Dim ds As New DataSet
        cn.Open()
        da.Fill(ds, "Dokumente")
        cn.Close()

        ' Rows(0) is taken directly; the query is expected to return exactly one row.
        Dim drRow As DataRow = ds.Tables("Dokumente").Rows(0)

        Dim mfilename As String = Path.GetFileName(CStr(drRow("Dokument_Name")))
        Dokument = drRow("Dokument")
        Dim mLength As Long = UBound(Dokument)
        ' An earlier extract of the same name is deleted first, so the file on disk holds only
        ' this row's content.
        If My.Computer.FileSystem.FileExists(GetAppPath() & "/tmp/" & mfilename) = True Then My.Computer.FileSystem.DeleteFile(GetAppPath() & "/tmp/" & mfilename)
        Dim fs As FileStream = New System.IO.FileStream(GetAppPath() & "/tmp/" & mfilename, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
        fs.Write(Dokument, 0, mLength)
        fs.Close()
        LastOpenFilename = GetAppPath() & "/tmp/" & mfilename
        Dim fi As New FileInfo(LastOpenFilename)
        Dim lastWriteTime As New Date
        ' The write time is taken after fs.Close, so it matches what OpenFileAndSave compares
        ' against.
        lastWriteTime = fi.LastWriteTime
        LastSaveFileDate = lastWriteTime
        fs = Nothing
        mscb = Nothing
        ds = Nothing
        da = Nothing
        cn.Close()
        cn = Nothing
        Return GetAppPath() & "/tmp/" & mfilename
    End Function
    Private Sub ShowDokuments()
        Dim objDataTable As New DataTable
        Dim objDataAdapter As OleDbDataAdapter
        Dim mConnection As New OleDb.OleDbConnection(ConnectStringADO)
        Dim strSQL As String
        ' Both queries sort by name and then newest first, so versions of one file appear together
        ' with the latest on top.
        If ch_ZeigeVersionen.Checked = True Then
            strSQL = "Select * From DokumenteView where Termin_ID=" & Termin_ID & " order by Dokument_Name asc, Dokument_ErstellDatum desc"
        Else
            strSQL = "Select * From DokumenteView where Termin_ID=" & Termin_ID & " and Dokument_Deaktiviert=0 order by Dokument_Name asc, Dokument_ErstellDatum desc"
        End If
        mConnection.Open()
        objDataAdapter = New OleDb.OleDbDataAdapter(strSQL, mConnection)
        objDataAdapter.Fill(objDataTable)
        mConnection.Close()
        grid_Dokumente.DataSource = objDataTable
        ' Ids, customer fields and the deactivation flag are loaded from DokumenteView but hidden;
        ' only the remaining columns are shown.
        grid_Dokumente.Columns("Termin_ID").Visible = False
        grid_Dokumente.Columns("Dokument_ID").Visible = False
        grid_Dokumente.Columns("Kunde_Name").Visible = False
        grid_Dokumente.Columns("Kunde_Vorname").Visible = False
        grid_Dokumente.Columns("Kunde_Nachname").Visible = False
        grid_Dokumente.Columns("Dokument_Deaktiviert").Visible = False
        grid_Dokumente.Columns("Dokument_Name").HeaderText = "Name"
        grid_Dokumente.Columns("Dokument_ErstellDatum").HeaderText = "Erstellt am"
    End Sub

    Private Sub Frm_Dokumente_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShowDokuments()
    End Sub

    Private Sub Cmd_Neu_Click(sender As Object, e As EventArgs) Handles cmd_Neu.Click

        PushDokument()
    End Sub

    Private Sub Cmd_Löschen_Click(sender As Object, e As EventArgs) Handles cmd_Löschen.Click
        If grid_Dokumente.CurrentRow Is Nothing Then Exit Sub

        ' The first cell of the current row is used as the Dokument_ID, so only that one version
        ' is deleted.
        SendSQL("Delete from dokumente where Dokument_id=" & grid_Dokumente.CurrentRow.Cells(0).Value)
        ShowDokuments()
    End Sub

    Private Sub Cmd_Anzeigen_Click(sender As Object, e As EventArgs) Handles cmd_Anzeigen.Click
        OpenFileAndSave()
    End Sub
    Private Sub Grid_Dokumente_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid_Dokumente.CellContentClick

    End Sub

    Private Sub grid_Dokumente_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid_Dokumente.CellContentDoubleClick
        OpenFileAndSave()
    End Sub
    ''' <summary>
    ''' Extracts and opens the selected document, then checks whether the extracted file was
    ''' changed.
    ''' </summary>
    Public Sub OpenFileAndSave()
        If grid_Dokumente.CurrentRow Is Nothing Then Exit Sub
        OpenShellfile(ReceiveDokument(grid_Dokumente.CurrentRow.Cells(0).Value), False)
        Dim fi As New FileInfo(LastOpenFilename)
        Dim lastWriteTime As New Date
        lastWriteTime = fi.LastWriteTime
        ' DateDiff in seconds must exceed 1. For example, extracted at 10:00:00 and modified at
        ' 10:00:05 gives 5, so the user is asked. A difference of 1 second or less is ignored. No
        ' save is offered while versions are shown.
        If DateDiff("s", LastSaveFileDate, lastWriteTime) > 1 And ch_ZeigeVersionen.Checked = False Then
            If MsgBox("Möchten Sie das File Speichern ?", MsgBoxStyle.YesNo) = vbYes Then
                ' The same grid row's id is passed, so PushDokument stores a new version and
                ' deactivates that id.
                PushDokument(grid_Dokumente.CurrentRow.Cells(0).Value, LastOpenFilename)
            End If
        End If
        ' Brings this form back to the front after the file has been opened.
        Activate()
    End Sub

    ''' <summary>
    ''' Reloads the grid so deactivated versions appear or disappear with the checkbox.
    ''' </summary>
    Private Sub Ch_ZeigeVersionen_CheckedChanged(sender As Object, e As EventArgs) Handles ch_ZeigeVersionen.CheckedChanged
        ShowDokuments()
    End Sub
    Private Sub grid_Dokumente_DragOver(sender As Object, e As DragEventArgs) Handles grid_Dokumente.DragOver

    End Sub

    Private Sub grid_Dokumente_DragDrop(sender As Object, e As DragEventArgs) Handles grid_Dokumente.DragDrop
        Dim files As String()
        files = e.Data.GetData(DataFormats.FileDrop)
        ' Each dropped file is checked and inserted on its own, and the grid reloads after every
        ' insert.
        For Each sFile As String In files
            ' An empty content type from GetContentType rejects the file; it is logged and
            ' skipped.
            If GetContentType(Path.GetFileName(sFile)) = "" Then
                SetLog("Filename '" & sFile & "' not allowed")
            Else
                PushDokument(0, "", sFile)
            End If
        Next
    End Sub

    Private Sub frm_Dokumente_DragDrop(sender As Object, e As DragEventArgs) Handles MyBase.DragDrop

    End Sub


    Private Sub grid_Dokumente_DragEnter(sender As Object, e As DragEventArgs) Handles grid_Dokumente.DragEnter

        ' Setting the Copy effect is what allows the DragDrop event to fire for dropped files.
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
End Class
