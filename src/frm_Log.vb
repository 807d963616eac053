''' <summary>
''' A log window split horizontally into two docked lists: job messages above and errors below in
''' red. The form itself adds no entries; both lists are Friend so other code can fill them.
''' </summary>
Public Class frm_Log
    Inherits System.Windows.Forms.Form
    Friend WithEvents lis_LogJob As New ListBox
    Friend WithEvents lis_LogJobError As New ListBox

    Public Sub New()
        Dim mSplit As New SplitContainer
        Me.Text = "Log"
        Me.Size = New Size(800, 500)
        mSplit.Dock = DockStyle.Fill
        mSplit.Orientation = Orientation.Horizontal
        mSplit.SplitterDistance = 300
        lis_LogJob.Dock = DockStyle.Fill
        lis_LogJobError.Dock = DockStyle.Fill
        lis_LogJobError.ForeColor = Color.Red
        mSplit.Panel1.Controls.Add(lis_LogJob)
        mSplit.Panel2.Controls.Add(lis_LogJobError)
        Me.Controls.Add(mSplit)
    End Sub
End Class
