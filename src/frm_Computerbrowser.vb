''' <summary>
''' Lets the user pick a SQL Server instance found on the network and returns it in Computername
''' with DialogResult OK. Load only starts tim_Start, so the form can paint before the slow search
''' runs in the tick handler. That handler turns the timer off first, so the search runs once. A
''' double-click or OK copies the selected list entry, while a tree node double-click uses the
''' node's Tag.
''' </summary>
Public Class frm_Computerbrowser

    Friend Computername As String

    Private Sub Frm_Computerbrowser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.tim_Start.Enabled = True
    End Sub

    Private Sub Tim_Start_Tick(sender As Object, e As EventArgs) Handles tim_Start.Tick

        Dim dt As DataTable
        Dim mEnumerator As System.Data.Sql.SqlDataSourceEnumerator
        Dim r As DataRow
        Dim c As DataColumn

        Me.tim_Start.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        TreeView1.Enabled = False
        lbl_bittewarten.Visible = True

        mEnumerator = System.Data.Sql.SqlDataSourceEnumerator.Instance
        ' GetDataSources blocks until the network search for servers ends, which is why the wait
        ' label and cursor are set first.
        dt = mEnumerator.GetDataSources
        For Each r In dt.Rows
            For Each c In dt.Columns
                If c.ColumnName = "ServerName" Then
                    ' The column check limits this to one entry per row, as server\instance, or the
                    ' server alone for a default instance.
                    ListBox1.Items.Add(r(0) & If(mNull(r(1)) = "", "", "\" & r(1)))
                End If
            Next
        Next

        lbl_bittewarten.Visible = False
        TreeView1.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        ' The node's Tag, not its text, becomes the result.
        Computername = e.Node.Tag
        DialogResult = DialogResult.OK
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        ' The caller reads Computername after the dialog ends; a dialog result ends ShowDialog
        ' under Mono too, where Hide leaves the other windows disabled.
        Computername = ListBox1.SelectedItem.ToString
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Cmd_OK_Click(sender As Object, e As EventArgs) Handles cmd_OK.Click
        ' With nothing selected the dialog stays open, so Computername is set only when there is a
        ' choice.
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        Computername = ListBox1.SelectedItem.ToString
        DialogResult = DialogResult.OK
    End Sub

End Class
