Imports System.IO

Namespace Global.Helper_NS

    ''' <summary>
    ''' Time stamps appended to the trace lines.
    ''' </summary>
    Public Class DateHelper

        Public Shared Function GetTime() As String
            Return DateTime.Now.ToString("HH:mm:ss.fff")
        End Function

        Public Shared Function GetDateAndTime() As String
            Return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        End Function

    End Class

    ''' <summary>
    ''' Copies a folder with its files and, if asked, its sub folders.
    ''' </summary>
    Public Module DirectoryCopyExample

        Public Sub DirectoryCopy(ByVal sourceDirName As String, ByVal destDirName As String, ByVal copySubDirs As Boolean)
            Dim dir As New DirectoryInfo(sourceDirName)
            Directory.CreateDirectory(destDirName)

            For Each file As FileInfo In dir.GetFiles()
                file.CopyTo(Path.Combine(destDirName, file.Name), True)
            Next

            If copySubDirs Then
                For Each subdir As DirectoryInfo In dir.GetDirectories()
                    DirectoryCopy(subdir.FullName, Path.Combine(destDirName, subdir.Name), True)
                Next
            End If
        End Sub

    End Module

End Namespace
