' Command handlers for the workspace view model, each reached through a _Relay method that ignores
' the command parameter and calls a parameterless method. That method either does the work inline,
' calls an OnClick handler of the same class, or calls Module_WorkspaceFileOperation with this
' instance. Handlers that touch dialogs, processes, themes or Save As catch exceptions and show
' the message in an exclamation box instead of letting it leave the command. Choosing a part
' program also records the chosen file and its folder in My.Settings, so the next dialog opens in
' that folder.
Imports System.Windows

Imports Microsoft.WindowsAPICodePack.Dialogs

Imports PCDMIS_RenameTool.Core

Namespace ViewModel

    Partial Public Class ViewModel_WorkSpace
        Inherits ViewModel_Base

#Region "commands_private"

#Region "File"

#Region "PP"

        ''' <summary>
        ''' Opens a CommonOpenFileDialog in the last folder remembered in settings, with My
        ''' Documents passed as the fallback. On Ok it sets VM_WorkspaceSettings.PartProgram and
        ''' saves the file and its folder to settings. On cancel, settings and the part program are
        ''' left unchanged.
        ''' </summary>
        Private Sub ExecuteSelectPartProgram()
            Try
                Dim dialog As New CommonOpenFileDialog()
                Dim lastFile As System.IO.FileInfo = Get_LastUsedFileName(My.Settings.LastUserSelectedPP, My.Computer.FileSystem.SpecialDirectories.MyDocuments)
                Dim lastDirectory As System.IO.DirectoryInfo = Get_LastUsedDirectoryName(My.Settings.LastUserSelectedPPDirectory, My.Computer.FileSystem.SpecialDirectories.MyDocuments)
                With dialog
                    .InitialDirectory = lastDirectory.FullName
                    .Title = ""
                    ' EnsureFileExists makes the dialog refuse names of files that do not exist,
                    ' so FileName refers to an existing file once the result is Ok.
                    .EnsureFileExists = True
                    .ShowPlacesList = True
                    .Filters.Add(New CommonFileDialogFilter("", ""))
                    If .ShowDialog() = CommonFileDialogResult.Ok Then
                        VM_WorkspaceSettings.PartProgram = .FileName
                        ' FileInfo splits the chosen path, so C:\Progs\part1.prg stores the full
                        ' path and C:\Progs, which becomes the InitialDirectory next time.
                        lastFile = New System.IO.FileInfo(.FileName)
                        My.Settings.LastUserSelectedPP = lastFile.FullName
                        My.Settings.LastUserSelectedPPDirectory = lastFile.DirectoryName
                        ' Save writes the changed settings at once rather than leaving them only
                        ' in memory.
                        My.Settings.Save()
                    End If
                End With
            Catch ex As Exception
                ' Any exception from building the dialog, reading the last paths or saving
                ' settings ends here as a message box, so the command never throws to its caller.
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
            Trace.WriteLine("")
        End Sub

#Region "Processing"

        ''' <summary>
        ''' The Object parameter only matches the command delegate signature; every _Relay method in
        ''' this file ignores it.
        ''' </summary>
        Private Sub ExecuteProcessPartProgram_Relay(parameter As Object)
            ExecuteProcessPartProgram()
        End Sub

        Private Sub ExecuteProcessPartProgram()
            OnClickExecute_ProcessPartProgram()
        End Sub

        ''' <summary>
        ''' Whether the process command is enabled depends only on
        ''' OnClickCanExecute_ProcessPartProgram.
        ''' </summary>
        Private Function CanExecuteProcessPartProgram_Relay(parameter As Object) As Boolean
            Return CanExecuteProcessPartProgram()
        End Function

        Private Function CanExecuteProcessPartProgram() As Boolean
            Return OnClickCanExecute_ProcessPartProgram()
        End Function

        Private Sub ExecuteTest_Relay(parameter As Object)
            ExecuteTest()
        End Sub

        Private Sub ExecuteTest()
            OnClickExecute_Test()
        End Sub

#End Region

#End Region

        ''' <summary>
        ''' Save, Save As and new config library follow the same execute and can-execute relay
        ''' pattern, each forwarding to its OnClick handler.
        ''' </summary>
        Private Sub ExecuteSave_Relay(parameter As Object)
            ExecuteSave()
        End Sub

        Private Sub ExecuteSave()
            OnClickExecuteSave()
        End Sub

        Private Function CanExecuteSave_Relay(parameter As Object) As Boolean
            Return CanExecuteSave()
        End Function

        Private Function CanExecuteSave() As Boolean
            Return OnClickCanExecuteSave()
        End Function

        Private Sub ExecuteSaveAs_Relay(parameter As Object)
            ExecuteSaveAs()
        End Sub

        Private Sub ExecuteSaveAs()
            OnClickExecuteSaveAs()
        End Sub

        Private Function CanExecuteSaveAs_Relay(parameter As Object) As Boolean
            Return CanExecuteSaveAs()
        End Function

        Private Function CanExecuteSaveAs() As Boolean
            Return OnClickCanExecuteSaveAs()
        End Function

        Private Sub ExecuteNewConfigLibrary_Relay(parameter As Object)
            ExecuteNewConfigLibrary()
        End Sub

        Private Sub ExecuteNewConfigLibrary()
            OnClickExecute_NewConfigLibrary()
        End Sub

        Private Function CanExecuteNewConfigLibrary_Relay(parameter As Object) As Boolean
            Return CanExecuteNewConfigLibrary()
        End Function

        Private Function CanExecuteNewConfigLibrary() As Boolean
            Return OnClickCanExecute_NewConfigLibrary()
        End Function

        ''' <summary>
        ''' Opens the file in DILogFile through the shell, so Windows starts whatever program is
        ''' associated with its extension. Nothing happens when DILogFile is Nothing or the file is
        ''' missing.
        ''' </summary>
        Private Sub ExecuteOpenLogDirectory(parameter As Object)
            Try
                If DILogFile Is Nothing Then
                    Return
                End If
                If DILogFile.Exists Then
                    Dim startInfo As New ProcessStartInfo()
                    ' Shell execute lets a document path be started through its file association;
                    ' without it Process.Start would try to run the file itself as a program.
                    startInfo.UseShellExecute = True
                    startInfo.FileName = DILogFile.FullName
                    startInfo.CreateNoWindow = True
                    Process.Start(startInfo)
                End If
            Catch ex As Exception
                ' A failure to start the associated program, for example when no program is
                ' registered for the extension, is shown to the user rather than thrown.
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub ExecuteOpenWorkspace_Relay(parameter As Object)
            ExecuteOpenWorkspace()
        End Sub

        ''' <summary>
        ''' Opening, creating and saving a workspace pass this view model to
        ''' Module_WorkspaceFileOperation. These three have no Try block here, so their exceptions
        ''' reach the command's caller, unlike Save As.
        ''' </summary>
        Private Sub ExecuteOpenWorkspace()
            Module_WorkspaceFileOperation.Open(Me)
            Trace.WriteLine("")
        End Sub

        Private Sub ExecuteNewWorkspace_Relay(parameter As Object)
            ExecuteNewWorkspace()
        End Sub

        Private Sub ExecuteNewWorkspace()
            Module_WorkspaceFileOperation.NewWorkspace(Me)
            Trace.WriteLine("")
        End Sub

        Private Sub ExecuteSaveWorkspace_Relay(parameter As Object)
            ExecuteSaveWorkspace()
        End Sub

        Private Sub ExecuteSaveWorkspace()
            Module_WorkspaceFileOperation.Save(Me)
            Trace.WriteLine("")
        End Sub

        Private Sub ExecuteSaveWorkspaceAs_Relay(parameter As Object)
            ExecuteSaveWorkspaceAs()
        End Sub

        Private Sub ExecuteSaveWorkspaceAs()
            Try
                ' The trace line is written only when SaveAs returns normally; an exception skips
                ' it and goes to the message box.
                Module_WorkspaceFileOperation.SaveAs(Me)
                Trace.WriteLine("")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub ExecuteExit_Relay(parameter As Object)
            ExecuteExit()
        End Sub

        Private Sub ExecuteExit()
            ' Flushing before closing the main window makes sure buffered trace output is written
            ' out before the window goes away.
            Trace.WriteLine("")
            Trace.Flush()
            Me.Window_Main.Close()
        End Sub

#End Region

#Region "Language"

        ''' <summary>
        ''' The German and English language commands forward both execute and can-execute to the
        ''' OnClickExecute_Command_Language and OnClickCanExecute_Command_Language handlers.
        ''' </summary>
        Private Sub ExecuteLanguageGerman_Relay(parameter As Object)
            ExecuteLanguageGerman()
        End Sub

        Private Sub ExecuteLanguageGerman()
            OnClickExecute_Command_LanguageGerman()
        End Sub

        Private Function CanExecuteLanguageGerman_Relay(parameter As Object) As Boolean
            Return CanExecuteLanguageGerman()
        End Function

        Private Function CanExecuteLanguageGerman() As Boolean
            Return OnClickCanExecute_Command_LanguageGerman()
        End Function

        Private Sub ExecuteLanguageEnglish_Relay(parameter As Object)
            ExecuteLanguageEnglish()
        End Sub

        Private Sub ExecuteLanguageEnglish()
            OnClickExecute_Command_LanguageEnglish()
        End Sub

        Private Function CanExecuteLanguageEnglish_Relay(parameter As Object) As Boolean
            Return CanExecuteLanguageEnglish()
        End Function

        Private Function CanExecuteLanguageEnglish() As Boolean
            Return OnClickCanExecute_Command_LanguageEnglish()
        End Function

#End Region

#Region "Theme"

        Private Sub ExecuteThemeAero_Relay(parameter As Object)
            ExecuteThemeAero()
        End Sub

        ''' <summary>
        ''' Each theme handler only assigns one ENUM_AVALONTHEME value to AvalonTheme. The Try block
        ''' reports anything the property setter throws during the switch.
        ''' </summary>
        Private Sub ExecuteThemeAero()
            Try
                AvalonTheme = ENUM_AVALONTHEME.AERO
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub ExecuteThemeVS2010_Relay(parameter As Object)
            ExecuteThemeVS2010()
        End Sub

        ''' <summary>
        ''' VS2010 theme; same pattern as Aero, differing only in the enum value.
        ''' </summary>
        Private Sub ExecuteThemeVS2010()
            Try
                AvalonTheme = ENUM_AVALONTHEME.VS2010
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub ExecuteThemeMetro_Relay(parameter As Object)
            ExecuteThemeMetro()
        End Sub

        ''' <summary>
        ''' Metro theme; same pattern, differing only in the enum value.
        ''' </summary>
        Private Sub ExecuteThemeMetro()
            Try
                AvalonTheme = ENUM_AVALONTHEME.METRO
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub ExecuteThemeOffice2007Silver_Relay(parameter As Object)
            ExecuteThemeOffice2007Silver()
        End Sub

        ''' <summary>
        ''' The three Office 2007 handlers differ only in the Silver, Blue or Black enum value they
        ''' assign.
        ''' </summary>
        Private Sub ExecuteThemeOffice2007Silver()
            Try
                AvalonTheme = ENUM_AVALONTHEME.OFFICE2007_SILVER
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub ExecuteThemeOffice2007Blue_Relay(parameter As Object)
            ExecuteThemeOffice2007Blue()
        End Sub

        Private Sub ExecuteThemeOffice2007Blue()
            Try
                AvalonTheme = ENUM_AVALONTHEME.OFFICE2007_BLUE
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub ExecuteThemeOffice2007Black_Relay(parameter As Object)
            ExecuteThemeOffice2007Black()
        End Sub

        Private Sub ExecuteThemeOffice2007Black()
            Try
                AvalonTheme = ENUM_AVALONTHEME.OFFICE2007_BLACK
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub ExecuteThemeGeneric_Relay(parameter As Object)
            ExecuteThemeGeneric()
        End Sub

        ''' <summary>
        ''' Generic theme; same pattern as the other theme handlers.
        ''' </summary>
        Private Sub ExecuteThemeGeneric()
            Try
                AvalonTheme = ENUM_AVALONTHEME.GENERIC
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

#End Region

#Region "Windows"

        Private Sub ExecuteShowMirror_Relay(parameter As Object)
            ExecuteShowMirror()
        End Sub

        ''' <summary>
        ''' The mirror window gets this view model. ShowDialog is modal, so the command does not
        ''' return until the mirror window is closed.
        ''' </summary>
        Private Sub ExecuteShowMirror()
            Try
                Dim mirrorWindow As New Window_Mirror(Me)
                mirrorWindow.ShowDialog()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub ExecuteAdditionalCommand_Relay(parameter As Object)
            ExecuteAdditionalCommand()
        End Sub

        Private Sub ExecuteAdditionalCommand()
            ' Its only effect is a trace line carrying the time from Helper_NS.DateHelper.GetTime.
            Trace.WriteLine("ExecuteAdditionalCommand " & Helper_NS.DateHelper.GetTime())
        End Sub

#End Region

#End Region

    End Class

End Namespace
