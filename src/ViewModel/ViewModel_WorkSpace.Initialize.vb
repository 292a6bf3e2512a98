Imports Helper_NS
Imports System.IO
Imports PCDMIS_RenameTool.BussinessData
Imports PCDMIS_RenameTool.view
Imports PCDMIS_RenameTool.IO
Imports GalaSoft.MvvmLight.Command
Imports PCDConnectNS.ViewModel
Imports System.Windows
Imports MTObservableCollection
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace ViewModel
    Partial Public Class ViewModel_WorkSpace
        Inherits ViewModel_Base
        Public Function Initialize_VM_Filesystem() As Boolean
            Dim renameToolDI As String
            Dim parentDI As DirectoryInfo
            Dim applicationDataDI As DirectoryInfo

            Dim pathSegments() As String

            Dim fileSystemDI As String
            Dim fileSystemFolderDI As DirectoryInfo

            Dim workspaceFolder As String
            Dim workspaceDI As DirectoryInfo

            Dim configurationsFolder As String
            Dim configurationsDI As DirectoryInfo

            Dim ruleFolder As String
            Dim ruleDI As DirectoryInfo

            Dim defaultConfigurationsFile As String

            Dim index As Integer
            Dim indexMax As Integer
            Dim applicationDataFolder As String

            Initialize_VM_Filesystem = False
            Try
                'Read and set own directory info of the current RenameTool.
                renameToolDI = My.Computer.FileSystem.CurrentDirectory

                'Declare the default application data folder of the rename tool.
                applicationDataFolder = "\Configurations\"

                'Split the current directory path of the rename tool and join
                'the folder names again up to the parent folder.
                pathSegments = renameToolDI.Split("\"c)
                ' Joins every segment but the last, so the result is the parent folder with a
                ' trailing backslash, e.g. "C:\Tools\RenameTool" gives "C:\Tools\". When the
                ' current directory is a drive root like "C:\", the split ends in an empty segment
                ' and the root itself is kept.
                renameToolDI = String.Empty
                indexMax = pathSegments.Length - 2

                For index = 0 To indexMax
                    renameToolDI = renameToolDI & pathSegments(index) & "\"
                Next

                parentDI = New DirectoryInfo(renameToolDI)
                If Not parentDI.Exists Then
                    Throw New Exception("Ordner konnte nicht angelegt werden: " & parentDI.FullName)
                End If
                VM_FileSystem.DI_ApplicationData = parentDI

                'The existing of the ApplicationData directory will be checked and if
                'not existing then it will be made. It lies in the parent folder, e.g.
                '"C:\Tools\Configurations\".
                applicationDataFolder = renameToolDI & applicationDataFolder.Substring(1)
                applicationDataDI = New DirectoryInfo(applicationDataFolder)
                If Not applicationDataDI.Exists Then
                    applicationDataDI.Create()
                    ' The parent folder's files are copied only when the Configurations folder is
                    ' first created, so later starts keep whatever it already holds; its
                    ' subfolders, the tool's own among them, are not copied.
                    If parentDI.Exists Then
                        DirectoryCopyExample.DirectoryCopy(renameToolDI, applicationDataFolder, False)
                    End If
                End If
                ' This replaces the parent folder stored above, so DI_ApplicationData ends up
                ' pointing at the Configurations folder.
                VM_FileSystem.DI_ApplicationData = applicationDataDI
                renameToolDI = applicationDataFolder

                'The existing of the file system directory will be checked and if
                'not existing then it will be made.
                fileSystemDI = renameToolDI & "FileSystem\"
                fileSystemFolderDI = New DirectoryInfo(fileSystemDI)
                If Not fileSystemFolderDI.Exists Then
                    fileSystemFolderDI.Create()
                End If
                VM_FileSystem.DI_FileSystem = fileSystemFolderDI

                'The existing of the WorkSpace directory will be checked and if
                'not existing then it will be made.
                workspaceFolder = fileSystemDI & "SpecData\"
                workspaceDI = New DirectoryInfo(workspaceFolder)
                If Not workspaceDI.Exists Then
                    workspaceDI.Create()
                End If
                VM_FileSystem.DI_WorkSpace = workspaceDI

                'The existing of the Configurations directory will be checked and if
                'not existing then it will be made.
                configurationsFolder = fileSystemDI & "Configurations\"
                configurationsDI = New DirectoryInfo(configurationsFolder)
                If Not configurationsDI.Exists Then
                    configurationsDI.Create()
                End If
                VM_FileSystem.DI_Configurations = configurationsDI

                'The existing of the Rules directory will be checked and if
                'not existing then it will be made.
                ruleFolder = fileSystemDI & "Rules\"
                ruleDI = New DirectoryInfo(ruleFolder)
                If Not ruleDI.Exists Then
                    ruleDI.Create()
                End If
                VM_FileSystem.DI_Rules = ruleDI

                'Sets the default workspace file and the default configurations file.
                VM_FileSystem.FI_DefaultWorkSpace = New FileInfo(workspaceDI.FullName & "Workspace_Settings.rnm")
                ' DI_WorkSpace was built from a path ending in a backslash, so the file name is
                ' appended directly and lands inside SpecData.
                defaultConfigurationsFile = VM_FileSystem.DI_WorkSpace.FullName & "Configurations.rnm"
                VM_FileSystem.FI_DefaultConfigurations = New FileInfo(defaultConfigurationsFile)
                Return True
            Catch ex As Exception
                ' On any failure the message is shown and False is returned. Folders created
                ' before the failure stay on disk.
                MessageBox.Show(ex.Message, FormsNS.Forms_ErrorDescription.Error_InitializeWorkspace, MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
        End Function

        Public Function Update_VM_RenameConfigurations(ByVal VM_NewIDConvertRule As ViewModel_ConvertRuleID) As Boolean

            Update_VM_RenameConfigurations = False

            'Searches in every Rename configuration for a ID rule with the same name as the to 
            'be added ID rule. If it findes a ID rule with the same name then it replaces
            'the former ID rule with a new one.
            Dim targetCommand As ENUM_TARGET_PCDCOMMAND
            Dim NewIDConvertRule_ID As String
            Dim readConvertRuleID As Class_ConvertRuleID

            NewIDConvertRule_ID = String.Empty

            ' A renamed rule is matched by its original name, so the entries still stored under
            ' the old name are the ones found.
            If VM_NewIDConvertRule.OriginalConvertRuleForID Is Nothing Then
                NewIDConvertRule_ID = VM_NewIDConvertRule.ConvertRuleForID.Name
            Else
                NewIDConvertRule_ID = VM_NewIDConvertRule.OriginalConvertRuleForID.Name
            End If

            ' -1 means no configuration or no ID rule is selected.
            Dim selectedIndex As Integer = -1
            Dim selectedIDIndex As Integer = -1
            Try
                selectedIndex = VM_RenameConfigurations.IndexOf(VM_RenameConfigurations.SelectedItem)
                Dim existingIDRules As New List(Of ViewModel_ConvertRuleID)

                'Loops through every Rule configuration and checks
                'if there already is a ID rule with the same name.
                For RenameConfigurationIndex As Integer = 0 To VM_RenameConfigurations.Count - 1
                    Dim renameConfiguration As ViewModel_RenameConfiguration = VM_RenameConfigurations(RenameConfigurationIndex)
                    For IDConvertRuleIndex As Integer = 0 To renameConfiguration.VM_ConvertIDRules.Count - 1
                        Dim IDConvertRule As ViewModel_ConvertRuleID = renameConfiguration.VM_ConvertIDRules(IDConvertRuleIndex)

                        'Saves the current index of the ID rule in the selected Rule configuration.
                        If selectedIDIndex = -1 _
                        AndAlso renameConfiguration.VM_ConvertIDRules.SelectedIndex <> -1 _
                        AndAlso RenameConfigurationIndex = selectedIndex Then
                            selectedIDIndex = renameConfiguration.VM_ConvertIDRules.SelectedIndex
                        End If

                        If IDConvertRule.Name = NewIDConvertRule_ID Then
                            ' The positions are stored on the old rule so the second loop can
                            ' address its slot. The lists are not changed while they are being
                            ' searched.
                            IDConvertRule.IndexInRenameConfigurations = RenameConfigurationIndex
                            IDConvertRule.IndexInIDRules = IDConvertRuleIndex
                            existingIDRules.Add(IDConvertRule)
                        End If
                    Next
                Next

                'Loops through every existing ID rule and replaces it with the new one.
                For Each existingIDRule As ViewModel_ConvertRuleID In existingIDRules
                    targetCommand = Nothing
                    'Reads the target PCD command from the existing ID rule.
                    targetCommand = VM_RenameConfigurations(existingIDRule.IndexInRenameConfigurations).VM_ConvertIDRules(existingIDRule.IndexInIDRules).TargetCommand
                    ' Read once per match, so each replaced slot gets its own new view model.
                    readConvertRuleID = VM_NewIDConvertRule.Read_ConvertRuleID()
                    VM_RenameConfigurations(existingIDRule.IndexInRenameConfigurations).VM_ConvertIDRules(existingIDRule.IndexInIDRules) = New ViewModel_ConvertRuleID(readConvertRuleID, Me)

                    'The selected rule keeps the target command of the new rule,
                    'every other rule keeps its former target command.
                    If existingIDRule.IndexInRenameConfigurations = selectedIndex _
                    AndAlso existingIDRule.IndexInIDRules = selectedIDIndex Then
                        Trace.WriteLine("Create new Convert Rule.")
                    Else
                        VM_RenameConfigurations(existingIDRule.IndexInRenameConfigurations).VM_ConvertIDRules(existingIDRule.IndexInIDRules).TargetCommand = targetCommand
                    End If
                Next
                Return True
            Catch ex As Exception
                ' A failure partway through leaves the rules already replaced in place.
                MessageBox.Show(ex.Message, FormsNS.Forms_ErrorDescription.Error_UpdateVM_RenameConfigurations, MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try

        End Function

        Public Sub InitializeWorkspace()
            Dim errorLogFile As String
            Dim workspaceSettingsFI As FileInfo
            Dim oldWorkspace As Class_Workspace
            Try
                Try
                    'Reads the directory info of the common application data folder to cache.
                    _DILogFile = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) _
                                                   & "\PCD_RenameTool")
                    If Not DILogFile.Exists Then
                        DILogFile.Create()
                    End If
                    errorLogFile = DILogFile.FullName & "\log.txt"
                    ' Collapses a doubled separator in case the folder path already ended with a
                    ' backslash.
                    errorLogFile = errorLogFile.Replace("\\", "\")
                    _FILogFile = New FileInfo(errorLogFile)

                    'Creates a new log file and joins it to the trace output.
                    If FILogFile.Exists Then
                        ' The log is deleted on every start, so it only ever holds the current
                        ' session.
                        FILogFile.Delete()
                    End If
                    ' The stream and listener are kept in module fields so they stay open for the
                    ' whole run. Every later Trace call writes to this file.
                    Module_GlobalDeclarations.m_FS = New FileStream(errorLogFile, FileMode.Create)
                    Module_GlobalDeclarations.m_TL = New TextWriterTraceListener(Module_GlobalDeclarations.m_FS)
                    Trace.Listeners.Add(Module_GlobalDeclarations.m_TL)
                    ' AutoFlush writes each trace line at once, so the log stays complete even if the
                    ' tool stops unexpectedly.
                    Trace.AutoFlush = True

                    'Writes the log file name in the log file.
                    Trace.WriteLine("Log file: " & FILogFile.FullName)

                    'Writes the date and time in the log file.
                    Trace.WriteLine(String.Format("Current date and time: {0}", DateHelper.GetDateAndTime()))
                    Trace.Flush()
                Catch ex As Exception
                    ' A log file that another running copy still holds is not taken over; the
                    ' start goes on without it, so this copy's one-copy check still runs.
                    MessageBox.Show(ex.Message, FormsNS.Forms_ErrorDescription.Error_InitializeWorkspace, MessageBoxButton.OK, MessageBoxImage.Warning)
                End Try

                Module_GlobalDeclarations.m_Res = New Localization.StringRes
                _files.Clear()
                _Localize = New Localize(My.Settings.SelectedLanguage)

                'Calling this function should initialize the folder situtation.
                _VM_FileSystem = New ViewModel_FileSystem(Me)
                Initialize_VM_Filesystem()

                'Creates the view which shows the differences between
                'rule configurations.
                _VM_Differenzen = New ViewModel_Differenzen(Me)

                'Creates the named convert ID view model.
                _VM_EquallyNamedConvertIDs = New ViewModel_EquallyNamedConvertIDs(Me)

                'Read the workspace settings either from the workspace file or from the default XML files.
                IsOldWorkspace = Module_UpdateXMLStorage.IsOldWorkspacePresent(Me)
                ' A False result reads settings and configurations from the single workspace file.
                ' A True result reads the separate default XML files and fills any missing part
                ' with new objects.
                If Not IsOldWorkspace Then
                    oldWorkspace = Class_Workspace.XmlDeserialize(VM_FileSystem.FI_DefaultWorkSpace.FullName)
                    _WorkspaceSettings = oldWorkspace.WorkspaceSettings
                    _RenameConfigs = oldWorkspace.Configurations
                Else
                    _RenameConfigs = DeserializeRenameConfigurationsFromDefaultXMLFile()
                    _WorkspaceSettings = DeserializeWorkspaceSettingsFromDefaultXMLFile()

                    'The RenameConfig will only be made if no RenameConfig existed before.
                    If _RenameConfigs Is Nothing Then
                        _RenameConfigs = New Class_Konfigurations
                    End If

                    If _WorkspaceSettings Is Nothing Then
                        _WorkspaceSettings = New Class_WorkspaceSettings(My.Application.Info)
                        workspaceSettingsFI = New FileInfo(GetDefaultXMLWorkspaceSettingsFile())
                        If workspaceSettingsFI IsNot Nothing Then
                            ' Uses the settings file name without its extension as the workspace
                            ' name, e.g. "Settings.xml" gives "Settings".
                            _WorkspaceSettings.Name = workspaceSettingsFI.Name.Substring(0, workspaceSettingsFI.Name.Length - workspaceSettingsFI.Extension.Length)
                        End If
                    Else
                        ' Settings loaded from file get the version info of the running tool in
                        ' place of the stored one.
                        _WorkspaceSettings.PCDRenameTool = New Class_WorkspaceSettings.Version(My.Application.Info)
                    End If
                End If

                _ViewModel_RenameConfigurationLibrary = New ViewModel_RenameConfigurations(_RenameConfigs, Me)

                If IsOldWorkspace Then
                    ' The stored configurations are converted only after the configuration library
                    ' view model has been built from them.
                    Update_ConfigStorage(Me)

                    'Writes the time in the log.
                    Trace.WriteLine(String.Format("Current time: {0}", DateHelper.GetTime()))
                    Trace.Flush()
                End If

                _VM_WorkspaceSettings = New ViewModel_WorkspaceSettings(_WorkspaceSettings, Me)

                'Sets the default mirror settings.
                _VM_DefaultMirrorSettings = New ViewModel_MirrorSettings(_WorkspaceSettings.DefaultMirrorSettings, Me)

                _VM_StatusBar = New ViewModel_StatusBar

                _VM_RenameConfigurations = New ViewModel_RenameConfigurations(RenameConfigs, Me)
                VM_RenameConfigurations.VM_WorkSpace = Me
                ' Every configuration of the workspace is shown as a document, as after Open.
                For Each item In VM_RenameConfigurations
                    _files.Add(item)
                Next
                Trace.WriteLine("View models initialized.")

                'Creates the ID converten rules view manager.
                _VM_AvailableIDConvertRules = New ViewModel_ConvertRuleIDs(Me)

                _VM_PCD = New ViewModel_PCDConnect(True)

                ' Selects the first configuration only when at least one exists, so an empty list
                ' leaves the selection unset.
                If VM_RenameConfigurations.Count > 0 Then
                    VM_RenameConfigurations.SelectedItem = VM_RenameConfigurations(0)
                End If

                _closingCommand = New RelayCommand(Of CancelEventArgs)(AddressOf OnClosingCommand, False)
                _loadedCommand = New RelayCommand(Of RoutedEventArgs)(AddressOf OnLoadedCommand, False)

                ' Any other language value leaves both language flags unchanged.
                Select Case My.Settings.SelectedLanguage
                    Case "gb"
                        IsEnglishSeleted = True
                    Case "de"
                        IsGermanSelected = True
                End Select

                Trace.Flush()
            Catch ex As Exception
                ' Any failure skips the remaining steps, so view models created after that point
                ' stay Nothing.
                MessageBox.Show(ex.Message, FormsNS.Forms_ErrorDescription.Error_InitializeWorkspace, MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
        End Sub

        Public ReadOnly Property ClosingCommand() As RelayCommand(Of CancelEventArgs)
            Get
                Return _closingCommand
            End Get
        End Property
    End Class
End Namespace
