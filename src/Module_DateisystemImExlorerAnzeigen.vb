' Opens the workspace's file-system directory through the operating-system shell, and reports any
' exception in a message box instead of passing it on.
Imports System.Windows

Module Module_DateisystemImExlorerAnzeigen

    Public Sub DateisystemImExlorerAnzeigen(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace)
        Try

            Trace.WriteLine(LoadStringResource(19914))

            Dim DateipfadString As String = VM_Workspace.VM_FileSystem.DI_FileSystem.FullName


            Dim startInfo As New System.Diagnostics.ProcessStartInfo()
            ' ErrorDialog only takes effect together with UseShellExecute, and it lets the shell
            ' show its own error dialog if the path cannot be opened.
            startInfo.ErrorDialog = True
            startInfo.FileName = DateipfadString
            startInfo.UseShellExecute = True

            System.Diagnostics.Process.Start(startInfo)


        Catch EX As Exception

            MessageBox.Show(EX.Message,
                            LoadStringResource(17864),
                            MessageBoxButton.OK,
                            MessageBoxImage.Exclamation)

        End Try

    End Sub

End Module
