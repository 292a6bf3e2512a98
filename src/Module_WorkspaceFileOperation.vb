' Loads and saves the rename tool's workspace as XML through Windows file dialogs, replacing the
' workspace view model's content on load or reset. Open and NewWorkspace rebuild the configuration
' and settings view models and refill the workspace's file list from them. Save and SaveAs gather
' the current state through Read_Workspace, write the workspace file to several locations, and
' then write each configuration and its convert-ID rules to their own directories. Each public
' function returns False by default and shows any exception in a message box instead of letting it
' propagate.
Imports System.IO
Imports System.Windows
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports PCDMIS_RenameTool.BussinessData
Imports Helper_NS

Module Module_WorkspaceFileOperation
    ''' <summary>
    ''' Offers to save the current workspace, then replaces it with an empty one under the default
    ''' name. Returns False if the user cancels SaveAs, the save fails or an error occurs.
    ''' </summary>
    Public Function NewWorkspace(ByRef VM_WorkSpace As ViewModel.ViewModel_WorkSpace) As Boolean
        NewWorkspace = False
        Try
            Dim backupWorkspaceName = VM_WorkSpace.VM_WorkspaceSettings.Name
            ' Drops the last four characters of the default file setting, so a value such as
            ' "Default.xml" becomes "Default"; a setting shorter than four characters makes
            ' Substring throw, which the Catch reports and which leaves the workspace unchanged.
            Dim newName As String = My.Settings.DefaultXMLWorkspaceFile.Substring(0, My.Settings.DefaultXMLWorkspaceFile.Length - 4)
            If MessageBox.Show(VM_WorkSpace.Localize.Message.SaveWorkspace_Messagebox_Text,
                        VM_WorkSpace.Localize.Message.SaveWorkspace_Messagebox_Title,
                        MessageBoxButton.YesNo,
                        MessageBoxImage.Question) = MessageBoxResult.Yes Then
                ' A workspace still under the default name has no file of its own yet, so the user
                ' is asked for one through SaveAs; any other name is saved in place.
                If Not String.Equals(backupWorkspaceName, newName) Then
                    ' A failed save keeps the current workspace, as a cancelled SaveAs does.
                    If Not Save(VM_WorkSpace) Then Exit Function
                Else
                    If Not SaveAs(VM_WorkSpace) Then
                        NewWorkspace = False
                        Exit Function
                    End If
                End If
            End If

            ' The reset only happens after the optional save succeeded or was declined; the
            ' configuration list, file list and stored path are emptied and the name set to the
            ' default derived above.
            Dim configurations = New Class_Konfigurations()
            VM_WorkSpace.VM_RenameConfigurations = New ViewModel.ViewModel_RenameConfigurations(configurations, VM_WorkSpace)
            VM_WorkSpace.VM_RenameConfigurations.RenameConfigurations.Clear()
            VM_WorkSpace._files.Clear()
            VM_WorkSpace.VM_WorkspaceSettings.WorkspaceFullName = String.Empty
            VM_WorkSpace.VM_WorkspaceSettings.Name = newName
            NewWorkspace = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, VM_WorkSpace.Localize.Error.OpenWorkspace, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Function
    Public Function Open(ByRef VM_WorkSpace As ViewModel.ViewModel_WorkSpace) As Boolean
        Open = False
        Try
            With VM_WorkSpace.VM_FileSystem
                Dim fDialog = New CommonOpenFileDialog()
                ' The last-used directory is the fallback start folder, but the workspace
                ' directory wins whenever it exists.
                VM_WorkSpace.Get_LastUsedFileName(My.Settings.LastUserSelectedSaveAsWorkspaceFilename, VM_WorkSpace.Get_DefaultXMLWorkspaceFile())
                Dim lastUsedDirectoryWorkspe = VM_WorkSpace.Get_LastUsedDirectoryName(My.Settings.LastUserSelectedSaveAsWorkspaceDirectory, VM_WorkSpace.Get_DefaultXMLWorkspaceDirectory())

                'Check vor Fehler beim setzen des InitialDirectory:
                If .DI_WorkSpace.Exists Then
                    lastUsedDirectoryWorkspe = .DI_WorkSpace
                End If

                With fDialog

                    .DefaultExtension = ".xml"
                    .InitialDirectory = lastUsedDirectoryWorkspe.FullName
                    .Title = VM_WorkSpace.Localize.OpenDialog_Workspace_Title
                    .EnsureFileExists = True
                    .Filters.Add(New CommonFileDialogFilter(VM_WorkSpace.Localize.Workspace, "*.xml"))
                    ' Cancelling the dialog leaves Open False without touching the current
                    ' workspace.
                    If .ShowDialog() = CommonFileDialogResult.Ok Then
                        Dim fileChosen As New IO.FileInfo(.FileName)
                        ' A Nothing result from deserialization also leaves Open False and the
                        ' workspace unchanged, with no message shown.
                        Dim workspace As Class_Workspace = Class_Workspace.XmlDeserialize(.FileName)
                        If workspace IsNot Nothing Then
                            With workspace
                                ' The opened file is the one Save writes back to.
                                .WorkspaceSettings.WorkspaceFullName = fileChosen.FullName
                                ' The data objects are assigned first and the view models are then
                                ' rebuilt around the same deserialized objects, so the view models
                                ' and the workspace's stored data describe one loaded file.
                                VM_WorkSpace.RenameConfigs = .Configurations
                                VM_WorkSpace._WorkspaceSettings = .WorkspaceSettings
                                VM_WorkSpace.VM_RenameConfigurations = New ViewModel.ViewModel_RenameConfigurations(.Configurations, VM_WorkSpace)
                                VM_WorkSpace.VM_WorkspaceSettings = New ViewModel.ViewModel_WorkspaceSettings(.WorkspaceSettings, VM_WorkSpace)
                                VM_WorkSpace.VM_DefaultMirrorSettings = New ViewModel.ViewModel_MirrorSettings(.WorkspaceSettings.DefaultMirrorSettings, VM_WorkSpace)
                            End With
                            ' The file list is cleared and refilled so it holds exactly the
                            ' configuration view models of the opened workspace, in their file
                            ' order.
                            VM_WorkSpace._files.Clear()
                            For Each item In VM_WorkSpace.VM_RenameConfigurations
                                VM_WorkSpace._files.Add(item)
                            Next
                            ' Selecting the first configuration gives the UI a current item; an
                            ' empty workspace keeps no selection.
                            If VM_WorkSpace.VM_RenameConfigurations.Count > 0 Then
                                VM_WorkSpace.VM_RenameConfigurations.SelectedItem = VM_WorkSpace.VM_RenameConfigurations(0)
                            End If
                            Open = True
                        End If
                    End If

                End With
                ' This trace runs whether the dialog was confirmed or cancelled.
                Trace.WriteLine(VM_WorkSpace.Localize.OpenDialog_Workspace_Title)
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, VM_WorkSpace.Localize.OpenDialog_Workspace_Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' The workspace as it stands: its settings and each configuration as Read_RenameConfig gives it.
    ''' </summary>
    Public Function Read_Workspace(ByRef VM_WorkSpace As ViewModel.ViewModel_WorkSpace) As Class_Workspace
        Dim workspace As New Class_Workspace With {.WorkspaceSettings = VM_WorkSpace.VM_WorkspaceSettings.WorkspaceSettings}
        For Each Konfiguration In VM_WorkSpace.VM_RenameConfigurations
            ' Configurations are added in view-model order, so the saved file keeps the order
            ' shown in the UI.
            workspace.Configurations.Add(Konfiguration.Read_RenameConfig)
        Next
        Return workspace
    End Function

    Public Function Save(ByRef VM_WorkSpace As ViewModel.ViewModel_WorkSpace) As Boolean
        Save = False
        Try

            Trace.WriteLine("Save " & Helper_NS.DateHelper.GetTime)

            'Workspace Konfigurationen speichern:
            Dim workspace As Class_Workspace = Read_Workspace(VM_WorkSpace)
            'Workspace XML speichern:
            workspace.XMLSerialize(VM_WorkSpace.VM_FileSystem.FI_DefaultWorkSpace.FullName)
            ' The workspace is always written to the default workspace file; a workspace whose
            ' name matches the localized standard name gets no named copy, while any other name,
            ' for example "Line1", is also written as DI_WorkSpace.FullName joined directly with
            ' "Line1.xml".
            If Not String.Equals(workspace.WorkspaceSettings.Name, VM_WorkSpace.Localize.Header.StandardArbeitsbereich) Then
                workspace.XMLSerialize(VM_WorkSpace.VM_FileSystem.DI_WorkSpace.FullName & workspace.WorkspaceSettings.Name & ".xml")
                If Not String.IsNullOrEmpty(workspace.WorkspaceSettings.WorkspaceFullName) Then
                    'Falls der Pfad geändert haben sollte, z.B. Versehentlich gelöscht:
                    Dim Arbeitsbereich_infos = New FileInfo(workspace.WorkspaceSettings.WorkspaceFullName)
                    If Arbeitsbereich_infos.Exists Then
                        workspace.XMLSerialize(Arbeitsbereich_infos.FullName)
                    End If
                End If

            End If

            ' The helper catches its own errors, so a failure while writing configurations or
            ' rules shows a message but does not stop Save from going on and returning True.
            Save_ConfigurationsAndConvertIDRules(VM_WorkSpace)

            ' One list tracks both configuration and rule paths, so each path is written once per
            ' save, and the first item with a given name decides the file's content; for example,
            ' two configurations that use a rule named "R1" produce a single write of R1.xml.
            Dim savedRules As New List(Of String)
            For Each Konfiguration In VM_WorkSpace.VM_RenameConfigurations
                Dim KonfigurationFullName = VM_WorkSpace.VM_FileSystem.DI_Configurations.FullName & Konfiguration.Name & ".xml"
                If savedRules.IndexOf(KonfigurationFullName) = -1 Then
                    Konfiguration.Read_RenameConfig.XMLSerialize(KonfigurationFullName)
                    savedRules.Add(KonfigurationFullName)
                End If

                For Each rulesconfig In Konfiguration.VM_ConvertIDRules
                    Dim rulesFullName = VM_WorkSpace.VM_FileSystem.DI_Rules.FullName & rulesconfig.Name & ".xml"
                    ' Write only paths not yet written.
                    If savedRules.IndexOf(rulesFullName) = -1 Then
                        rulesconfig.Read_ConvertRuleID.XMLSerialize(rulesFullName)
                        savedRules.Add(rulesFullName)
                    End If

                Next
            Next

            ' Reached only when no exception escaped the writes above; a failure in the workspace
            ' writes skips it, and Save returns False.
            Save = True
            Trace.WriteLine("Save DONE " & Helper_NS.DateHelper.GetTime)
        Catch ex As Exception
            MessageBox.Show(ex.Message, VM_WorkSpace.Localize.Error.SaveWorkspace, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Function
    Public Function SaveAs(ByRef VM_WorkSpace As ViewModel.ViewModel_WorkSpace) As Boolean
        SaveAs = False

        Try

            With VM_WorkSpace.VM_FileSystem

                Dim fDialog = New CommonSaveFileDialog()
                VM_WorkSpace.Get_LastUsedFileName(My.Settings.LastUserSelectedSaveAsWorkspaceFilename, VM_WorkSpace.Get_DefaultXMLWorkspaceFile)
                Dim lastUsedDirectory = VM_WorkSpace.Get_LastUsedDirectoryName(My.Settings.LastUserSelectedSaveAsWorkspaceDirectory, VM_WorkSpace.Get_DefaultXMLWorkspaceDirectory())
                If .DI_WorkSpace.Exists Then
                    lastUsedDirectory = .DI_WorkSpace
                End If

                With fDialog
                    .Title = VM_WorkSpace.Localize.Title.ArbeitsbereichSpeichernUnter
                    .OverwritePrompt = True
                    .IsExpandedMode = False
                    .EnsurePathExists = True
                    .InitialDirectory = lastUsedDirectory.FullName
                    .DefaultExtension = ".xml"
                    .Filters.Add(New CommonFileDialogFilter(VM_WorkSpace.Localize.Header.Arbeitsbereich, "*.xml"))
                End With

                If fDialog.ShowDialog() = CommonFileDialogResult.Ok Then
                    Dim actualFile As FileInfo = New FileInfo(fDialog.FileName)
                    ' Strips the extension from the chosen file name, so "Line1.xml" yields
                    ' "Line1", which becomes both the workspace name and the base name of its copy
                    ' in the workspace directory.
                    Dim StrDirectoryName As String = actualFile.Name.Substring(0, actualFile.Name.Length - actualFile.Extension.Length)
                    ' Name and full path are set before Read_Workspace so that all three written
                    ' copies already carry the new name and location, and a later Save writes back
                    ' to this file.
                    VM_WorkSpace.VM_WorkspaceSettings.Name = StrDirectoryName
                    VM_WorkSpace.VM_WorkspaceSettings.WorkspaceFullName = actualFile.FullName

                    'Arbeitsbereich neu schreiben:
                    Dim workspace As Class_Workspace = Read_Workspace(VM_WorkSpace)
                    ' The same content goes to the default workspace file, the named copy in the
                    ' workspace directory and the file the user chose.
                    workspace.XMLSerialize(VM_WorkSpace.VM_FileSystem.FI_DefaultWorkSpace.FullName)
                    workspace.XMLSerialize(VM_WorkSpace.VM_FileSystem.DI_WorkSpace.FullName & StrDirectoryName & ".xml")
                    workspace.XMLSerialize(actualFile.FullName)
                    'Konfigurationen speichern:
                    Save_ConfigurationsAndConvertIDRules(VM_WorkSpace)

                    ' The chosen directory and file are stored in the user settings, so the next
                    ' Open or SaveAs dialog can start from them.
                    My.Settings.LastUserSelectedSaveAsWorkspaceDirectory = actualFile.DirectoryName
                    My.Settings.LastUserSelectedSaveAsWorkspaceFilename = actualFile.FullName
                    My.Settings.Save()
                    SaveAs = True
                End If

                ' Traced on both confirm and cancel; SaveAs is True only when the dialog was
                ' confirmed and every workspace write succeeded.
                Trace.WriteLine(VM_WorkSpace.Localize.Action_SaveAs)
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, VM_WorkSpace.Localize.Action_SaveAs, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Writes every configuration to DI_Configurations and every convert-ID rule to DI_Rules, each
    ''' as its name joined with ".xml", skipping paths already written during this call. An
    ''' exception stops the remaining writes and is shown under the SaveAs title whichever function
    ''' called it; it is not rethrown, so callers cannot tell that it failed.
    ''' </summary>
    Private Sub Save_ConfigurationsAndConvertIDRules(ByRef VM_WorkSpace As ViewModel.ViewModel_WorkSpace)
        Try
            Dim savedRules As New List(Of String)
            For Each config In VM_WorkSpace.VM_RenameConfigurations
                Dim KonfigurationFullName = VM_WorkSpace.VM_FileSystem.DI_Configurations.FullName & config.Name & ".xml"
                If savedRules.IndexOf(KonfigurationFullName) = -1 Then
                    config.Read_RenameConfig.XMLSerialize(KonfigurationFullName)
                    savedRules.Add(KonfigurationFullName)
                End If

                For Each item In config.VM_ConvertIDRules
                    Dim rulesFullName = VM_WorkSpace.VM_FileSystem.DI_Rules.FullName & item.Name & ".xml"
                    If savedRules.IndexOf(rulesFullName) = -1 Then
                        item.Read_ConvertRuleID.XMLSerialize(rulesFullName)
                        savedRules.Add(rulesFullName)
                    End If
                Next
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, VM_WorkSpace.Localize.Action_SaveAs, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub

End Module
