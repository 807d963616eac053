Imports System.Data.SqlClient
Imports System.Environment
Imports System.DateTime
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic

Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Matches any Sub taking one String, for example a target for Control.Invoke when text must be
    ''' written from another thread.
    ''' </summary>
    Public Delegate Sub WriteTextDelegate(ByVal mText As String)

End Class
