' Connects the workspace window's menu and lifecycle commands to their handlers. Each command
' property creates its RelayCommand on first read and caches it in a backing field declared
' elsewhere in the class, so every later binding gets the same instance. OnLoadedCommand sets
' ShutDownRequested when a second copy of the process is found, and OnClosingCommand reads that
' flag to skip the save prompt, so the load check must run before any close. The language commands
' write the choice to user settings before restarting, and the config-library command swaps in a
' freshly deserialized rename library and rebinds the main window.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports GalaSoft.MvvmLight.Command
Imports PCDMIS_RenameTool.BussinessData
Imports PCDMIS_RenameTool.Messages
Imports MessageBoxUtils

Namespace ViewModel
    Partial Public Class ViewModel_WorkSpace
        Inherits ViewModel_Base

#Region " Members "

#End Region


#Region " Commands "


        ''' <summary>
        ''' Gets the LoadedCommand.
        ''' </summary>
        Public ReadOnly Property LoadedCommand() As GalaSoft.MvvmLight.Command.RelayCommand(Of RoutedEventArgs)
            Get
                ' The getter returns the field as it stands, so _loadedCommand must already be
                ' assigned when the view binds to it.
                Return _loadedCommand
            End Get
        End Property


        ''' <summary>
        ''' Handles the window's closing event: e.Cancel set to True keeps the window open,
        ''' otherwise the PCD connection is closed and the application shut down.
        ''' </summary>
        Private Sub OnClosingCommand(ByVal e As CancelEventArgs)

            Try

                Dim l_result As MessageBoxResult

                Console.Write(My.Resources.ExecutingCloseApplicationCommand + Helper_NS.DateHelper.GetTime())

                ' Defaults to No, so when ShutDownRequested is True no prompt appears and the code
                ' goes straight to disconnect and shutdown without saving.
                l_result = MessageBoxResult.No

                'Anwendung soll vor dem Schließen prüfen, ob der Arbeitsbereich evtl. noch gespeichert werden muss
                If ShutDownRequested = False Then

                    l_result = MessageBoxUtils.WPFMessageBox.Show(Me.Localize.Message.SaveWorkspace_Messagebox_Text, Me.Localize.Message.SaveWorkspace_Messagebox_Title, MessageBoxButton.YesNoCancel, MessageBoxImage.Question)

                End If

                ' Cancel vetoes the close and skips the disconnect, so the session stays as it
                ' was.
                If l_result = MessageBoxResult.Cancel Then

                    e.Cancel = True
                    Exit Sub

                End If

                ' Only Yes saves; No falls through to the shutdown steps with nothing written.
                If l_result = MessageBoxResult.Yes Then

                    ' Save current workspace settings; a failed save keeps the window open.
                    If Not Save(Me) Then
                        e.Cancel = True
                        Exit Sub
                    End If

                End If

                ' Reached for No, for the no-prompt path and for Yes after a successful save.
                Call Me.VM_PCD.DisconnectFromPCD()

                Console.Write("Application closed")

                ' Ends the whole application, not just this window.
                System.Windows.Application.Current.Shutdown()

            Catch ex As Exception

                ' Any exception is only shown; e.Cancel keeps whatever value it had, so the close
                ' is not vetoed by the error itself, but the shutdown call may have been skipped.
                MessageBoxUtils.WPFMessageBox.Show(ex.ToString, My.Resources.Error_Messagebox_Title, MessageBoxButton.OK, MessageBoxImage.Warning)

            End Try

        End Sub


        ''' <summary>
        ''' Runs once when the window has loaded and enforces a single running instance.
        ''' </summary>
        Private Sub OnLoadedCommand(ByVal e As RoutedEventArgs)

            Try

                ' A copy started by RestartTheApplication may still see the old one shutting
                ' down, so it skips the check once.
                If My.Settings.IsRestartAfterShutdown Then
                    ' Clearing and saving the flag at once means only this one start skips the
                    ' check; the next normal start checks again.
                    My.Settings.IsRestartAfterShutdown = False
                    My.Settings.Save()

                'Anwendung soll prüfen, ob sie bereits irgendwo im Rechner läuft
                ElseIf System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Count > 1 Then

                    'PCDTools soll stehts nur einmal auf dem Rechner laufen
                    ShutDownRequested = True

                    ' The current process is counted by GetProcessesByName too, so more than one
                    ' match means another copy with the same process name is already running.
                    MessageBoxUtils.WPFMessageBox.Show(Me.Localize.Message.ApplicationIsRunningAlready_Messagebox_Text, Me.Localize.Message.ApplicationIsRunningAlready_Messagebox_Title, MessageBoxButton.OK, MessageBoxImage.Information)

                    ' Closing is requested through the messenger; the recipient of
                    ' CloseApplicationMessage performs it, and ShutDownRequested already
                    ' suppresses the save prompt.
                    Dim closeMessage As New Messages.CloseApplicationMessage("App is already running")
                    Me.MessengerInstance.Send(Of Messages.CloseApplicationMessage)(closeMessage)


                End If

            Catch ex As Exception

                MessageBoxUtils.WPFMessageBox.Show(ex.ToString, My.Resources.Error_Messagebox_Title, MessageBoxButton.OK, MessageBoxImage.Warning)

            End Try

        End Sub


        ''' <summary>
        ''' XmlIgnore keeps the command out of the view model's XML serialization, and
        ''' Browsable(False) hides it from property grids.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()>
        <Browsable(False)>
        Public ReadOnly Property Command_SelectPartProgram As RelayCommand
            Get
                If _Command_SelectPartProgram Is Nothing Then
                    ' CanExecute always returns True, so the bound control is never disabled.
                    _Command_SelectPartProgram = New RelayCommand(AddressOf ExecuteSelectPartProgram, Function() True)
                End If
                Return _Command_SelectPartProgram
            End Get
        End Property


        <Xml.Serialization.XmlIgnore()>
        Public ReadOnly Property SaveCommand As RelayCommand
            Get
                If _SaveCommand Is Nothing Then
                    _SaveCommand = New RelayCommand(AddressOf OnClickExecuteSave, AddressOf OnClickCanExecuteSave)
                End If
                Return _SaveCommand
            End Get
        End Property

        ''' <summary>
        ''' WPF may query CanExecute many times, so this log line can repeat often.
        ''' </summary>
        Private Function OnClickCanExecuteSave() As Boolean
            Console.Write(My.Resources.ExecutingCanExecuteSaveCommand)
            Return True
        End Function

        Private Sub OnClickExecuteSave()

            ' Workspace settings are written before the rename configurations; both go to their
            ' default XML files, not to a user-chosen path.
            SerializeWorkspaceSettingsToDefaultXMLFile()

            SerializeRenameConfigurationsToDefaultXMLFile()

            Console.Write(My.Resources.ExecutingSaveCommand)

        End Sub


        <Xml.Serialization.XmlIgnore()>
        <Browsable(False)>
        Public ReadOnly Property SaveAsCommand As RelayCommand
            Get
                If _SaveAsCommand Is Nothing Then
                    _SaveAsCommand = New RelayCommand(AddressOf OnClickExecuteSaveAs, AddressOf OnClickCanExecuteSaveAs)
                End If
                Return _SaveAsCommand
            End Get
        End Property

        Private Function OnClickCanExecuteSaveAs() As Boolean
            Console.Write(My.Resources.ExecutingCanExecuteSaveAsCommand)
            Return True
        End Function

        Private Sub OnClickExecuteSaveAs()

            Console.Write(My.Resources.ExecutingSaveAsCommand)

        End Sub

#Region " Command_NewConfigLibrary "

        <Xml.Serialization.XmlIgnore()>
        Public ReadOnly Property NewConfigLibraryCommand As RelayCommand
            Get
                If _NewConfigLibraryCommand Is Nothing Then
                    _NewConfigLibraryCommand = New RelayCommand(AddressOf OnClickExecute_NewConfigLibrary, AddressOf OnClickCanExecute_NewConfigLibrary)
                End If
                Return _NewConfigLibraryCommand
            End Get
        End Property

        Private Function OnClickCanExecute_NewConfigLibrary() As Boolean
            Console.Write(My.Resources.ExecutingOnClickCanExecute_NewConfigLibraryCommand)
            Return True
        End Function

        ''' <summary>
        ''' Lets the user pick a rename configuration library, deserializes it, replaces the library
        ''' view model, records the library name and rebinds the main window.
        ''' </summary>
        Private Sub OnClickExecute_NewConfigLibrary()

            Dim FoundFile As System.IO.FileInfo
            Dim FoundDirectory As System.IO.DirectoryInfo
            Dim dlg As CommonOpenFileDialog

            Dim BV_Konfiguration As Class_Konfigurations

            ' Configure open file dialog box
            dlg = New CommonOpenFileDialog

            FoundFile = Get_LastUsedFileName(My.Settings.LastUserSelectedLoadConfigLibraryFilename, Get_DefaultXMLConfigFile())
            ' Uses the last directory chosen for loading a library, falling back to the default
            ' workspace directory.
            FoundDirectory = Get_LastUsedDirectoryName(My.Settings.LastUserSelectedLoadConfigLibraryDirectory, Get_DefaultXMLWorkspaceDirectory())

            With dlg
                .Title = My.Resources.OpenFileDialog_OpenGDTFile_Title

                .Filters.Add(New CommonFileDialogFilter(My.Resources.OpenFileDialog_GDT_FileFilter, My.Resources.OpenFileDialog_GDT_FileFilterExt))

                .Filters.Add(New CommonFileDialogFilter(My.Resources.all_filter_filter, My.Resources.all_filter_filterext))

                ' With EnsureFileExists the dialog refuses names of files that do not exist, so
                ' dlg.FileName points to an existing file after Ok.
                .EnsureFileExists = True
                .InitialDirectory = FoundDirectory.FullName


                .ShowPlacesList = True

            End With

            ' Show open file dialog box
            If dlg.ShowDialog = CommonFileDialogResult.Ok Then

                ' A Nothing result leaves the current library, its name and the window binding
                ' unchanged.
                BV_Konfiguration = Class_Konfigurations.XmlDeserialize(dlg.FileName)

                If BV_Konfiguration Is Nothing = False Then

                    ' Passing Me gives the new library view model a reference back to this
                    ' workspace.
                    Me.ViewModel_RenameConfigurationLibrary = New ViewModel_RenameConfigurations(BV_Konfiguration, Me)


                    FoundFile = New System.IO.FileInfo(dlg.FileName)
                    ' The stored name drops the extension: for "C:\Data\Parts.xml" the extension
                    ' ".xml" is 4 characters, so the result is "C:\Data\Parts"; a file without an
                    ' extension keeps its full name.
                    Me._VM_WorkspaceSettings.ConfigLibraryName = FoundFile.FullName.Substring(0, Len(FoundFile.FullName) - Len(FoundFile.Extension))

                    ' Clearing DataContext before assigning Me again makes every binding
                    ' re-evaluate; assigning the same instance directly would not change the
                    ' property, so the new library would not show.
                    Module_GlobalDeclarations.m_Window_Main.DataContext = Nothing
                    Module_GlobalDeclarations.m_Window_Main.DataContext = Me

                End If

            End If

            dlg = Nothing

            Console.Write("Executing NewConfigLibraryCommand")

        End Sub

#End Region


        Public ReadOnly Property Command_OpenFolder As RelayCommand
            Get
                If _Command_OpenFolder Is Nothing Then
                    ' The lambda always passes Nothing to ExecuteOpenLogDirectory, since a
                    ' parameterless RelayCommand has no argument to forward.
                    _Command_OpenFolder = New RelayCommand(Sub() ExecuteOpenLogDirectory(Nothing), Function() True)
                End If
                Return _Command_OpenFolder
            End Get
        End Property

        <Xml.Serialization.XmlIgnore()>
        <Browsable(False)>
        Public ReadOnly Property Command_OpenWorkspace As RelayCommand
            Get
                If _Command_OpenWorkspace Is Nothing Then
                    _Command_OpenWorkspace = New RelayCommand(AddressOf ExecuteOpenWorkspace, Function() True)
                End If
                Return _Command_OpenWorkspace
            End Get
        End Property

        Public ReadOnly Property Command_NewWorkspace As RelayCommand
            Get
                If _Command_NewWorkspace Is Nothing Then
                    _Command_NewWorkspace = New RelayCommand(AddressOf ExecuteNewWorkspace, Function() True)
                End If
                Return _Command_NewWorkspace
            End Get
        End Property

        Public ReadOnly Property Command_SaveWorkspace As RelayCommand
            Get
                If _Command_SaveWorkspace Is Nothing Then
                    _Command_SaveWorkspace = New RelayCommand(AddressOf ExecuteSaveWorkspace, Function() True)
                End If
                Return _Command_SaveWorkspace
            End Get
        End Property


        <Xml.Serialization.XmlIgnore()>
        <Browsable(False)>
        Public ReadOnly Property Command_SaveAsWorkspace As RelayCommand
            Get
                If _Command_SaveAsWorkspace Is Nothing Then
                    _Command_SaveAsWorkspace = New RelayCommand(AddressOf ExecuteSaveWorkspaceAs, Function() True)
                End If
                Return _Command_SaveAsWorkspace
            End Get
        End Property

        ''' <summary>
        ''' Gets the CloseWorkspaceCommand.
        ''' </summary>
        Public ReadOnly Property CloseWorkspaceCommand() As RelayCommand
            Get
                If _CloseWorkspaceCommand Is Nothing Then
                    ' The close-workspace command is bound to ExecuteExit.
                    _CloseWorkspaceCommand = New RelayCommand(AddressOf ExecuteExit, Function() True)
                End If
                Return _CloseWorkspaceCommand
            End Get
        End Property

        <Xml.Serialization.XmlIgnore()>
        <Browsable(False)>
        Public ReadOnly Property Command_LanguageGerman As RelayCommand
            Get
                If _Command_LanguageGerman Is Nothing Then
                    _Command_LanguageGerman = New RelayCommand(AddressOf OnClickExecute_Command_LanguageGerman, AddressOf OnClickCanExecute_Command_LanguageGerman)
                End If
                Return _Command_LanguageGerman
            End Get
        End Property

        Private Function OnClickCanExecute_Command_LanguageGerman() As Boolean
            Return True
        End Function

        Private Sub OnClickExecute_Command_LanguageGerman()

            ' Logs the close-application text with a timestamp, because the language switch ends
            ' this process.
            Console.Write(My.Resources.ExecutingCloseApplicationCommand + Helper_NS.DateHelper.GetTime())

            ' The setting is saved before the restart so the new process starts with this
            ' language.
            My.Settings.SelectedLanguage = "de"

            My.Settings.Save()

            Call RestartTheApplication()

        End Sub

        <Xml.Serialization.XmlIgnore()>
        <Browsable(False)>
        Public ReadOnly Property Command_LanguageEnglish As RelayCommand
            Get
                If _Command_LanguageEnglish Is Nothing Then
                    _Command_LanguageEnglish = New RelayCommand(AddressOf OnClickExecute_Command_LanguageEnglish, AddressOf OnClickCanExecute_Command_LanguageEnglish)
                End If
                Return _Command_LanguageEnglish
            End Get
        End Property

        Private Function OnClickCanExecute_Command_LanguageEnglish() As Boolean
            Return True
        End Function

        Private Sub OnClickExecute_Command_LanguageEnglish()

            Console.Write(My.Resources.ExecutingCloseApplicationCommand + Helper_NS.DateHelper.GetTime())

            ' Same flow as the German command, with "gb" as the stored language code.
            My.Settings.SelectedLanguage = "gb"

            My.Settings.Save()

            Call RestartTheApplication()

        End Sub


        Public ReadOnly Property Command_ProcessPartProgram As RelayCommand
            Get
                If _Command_ProcessPartProgram Is Nothing Then
                    _Command_ProcessPartProgram = New RelayCommand(AddressOf OnClickExecute_ProcessPartProgram, AddressOf OnClickCanExecute_ProcessPartProgram)
                End If
                Return _Command_ProcessPartProgram
            End Get
        End Property

        Private Function OnClickCanExecute_ProcessPartProgram() As Boolean
            Return True
        End Function

        Private Sub OnClickExecute_ProcessPartProgram()

            Console.Write("Errors during preparing")

            ' Hands the whole workspace view model to MessprogrammeErstellen, which works from its
            ' current state.
            Call MessprogrammeErstellen(Me)

        End Sub
        Public ReadOnly Property Command_Test As RelayCommand
            Get
                If _Command_Test Is Nothing Then
                    _Command_Test = New RelayCommand(AddressOf OnClickExecute_Test, Function() True)
                End If
                Return _Command_Test
            End Get
        End Property

        ''' <summary>
        ''' Adds an empty rename configuration to VM_RenameConfigurations and to _files, then marks
        ''' the last one in the list selected and active.
        ''' </summary>
        Private Sub OnClickExecute_Test()

            Dim _newItem As ViewModel_RenameConfiguration
            Dim _item As ViewModel_RenameConfiguration

            _newItem = New ViewModel_RenameConfiguration

            Me.VM_RenameConfigurations.Add(_newItem)

            Me._files.Add(_newItem)

            For Each _item In Me.VM_RenameConfigurations

                ' Only the item whose index equals Count - 1 is flagged: with three items at
                ' indices 0, 1 and 2, only index 2 is set, and the flags already on the other
                ' items stay as they were.
                If Me.VM_RenameConfigurations.IndexOf(_item) = Me.VM_RenameConfigurations.Count - 1 Then

                    _item.IsSelected = True
                    _item.IsActive = True
                End If

            Next

            Console.Write("Executing Test Command")

        End Sub

#End Region


    End Class

End Namespace
