' Stand-in for the COM objects Scripting.FileSystemObject and "shell.application", which do
' not exist without Windows. FileSystemObject hands on to System.IO (Windows paths with
' backslashes are turned into this system's form); the shell object opens a file with the
' desktop's opener (xdg-open).
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting

    Public Class FileSystemObject

        Private Shared Function LocalPath(mPath As String) As String
            If Path.DirectorySeparatorChar = "\"c Then Return mPath
            Return mPath.Replace("\"c, Path.DirectorySeparatorChar)
        End Function

        Public Function FileExists(FileSpec As String) As Boolean
            Return File.Exists(LocalPath(FileSpec))
        End Function

        Public Function FolderExists(FolderSpec As String) As Boolean
            Return Directory.Exists(LocalPath(FolderSpec))
        End Function

        Public Sub CreateFolder(Path As String)
            If FolderExists(Path) Then Throw New IOException("Datei existiert bereits: " & Path)
            Directory.CreateDirectory(LocalPath(Path))
        End Sub

        Public Sub CopyFile(Source As String, Destination As String, Optional OverWriteFiles As Boolean = True)
            ' Wildcards in Source are not expanded here, unlike FileSystemObject.CopyFile.
            File.Copy(LocalPath(Source), LocalPath(Destination), OverWriteFiles)
        End Sub

        Public Sub MoveFile(Source As String, Destination As String)
            File.Move(LocalPath(Source), LocalPath(Destination))
        End Sub

        Public Sub DeleteFile(FileSpec As String, Optional Force As Boolean = False)
            Dim mPath = LocalPath(FileSpec)
            If Not File.Exists(mPath) Then Throw New FileNotFoundException("Datei nicht gefunden", FileSpec)
            If Force Then File.SetAttributes(mPath, FileAttributes.Normal)
            File.Delete(mPath)
        End Sub
    End Class

    ''' <summary>What CreateObject("shell.application") hands out.</summary>
    <ProgId("shell.application")>
    Public Class Shell

        ''' <summary>
        ''' vArgs, vDir, vOperation and vShow are ignored here, while the Windows ShellExecute uses
        ''' them as arguments, folder, verb and window style.
        ''' </summary>
        Public Sub ShellExecute(File As String, Optional vArgs As Object = "", Optional vDir As Object = "", Optional vOperation As Object = "open", Optional vShow As Object = 1)
            Dim mPath = File.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If IO.Path.DirectorySeparatorChar = "\"c Then
                Process.Start(New ProcessStartInfo(mPath) With {.UseShellExecute = True})
            Else
                Process.Start(New ProcessStartInfo("xdg-open", """" & mPath & """") With {.UseShellExecute = False})
            End If
        End Sub
    End Class
End Namespace
