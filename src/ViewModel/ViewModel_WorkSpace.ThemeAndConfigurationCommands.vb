' Exposes the workspace view model's menu and toolbar actions as RelayCommands that are created on
' first use, can always execute, and forward to handler methods of this partial class. Two
' handlers are written here. One copies the selected rename configuration. The other edits the
' configuration list in a modal dialog, taking a snapshot first and restoring it unless the dialog
' returns True. Further helpers build the window title from the assembly version and process
' bitness, restart the application through a saved settings flag, and turn remembered directory
' and file names into DirectoryInfo and FileInfo objects with a default fallback.
Imports GalaSoft.MvvmLight
Imports GalaSoft.MvvmLight.Messaging

Imports System.IO
Imports System.Windows

Imports PCDConnect

Namespace ViewModel
Partial Class ViewModel_WorkSpace
    Inherits ViewModel_Base
    '
    '' --> Themes <--
    '
    Public ReadOnly Property Command_ThemeAero As RelayCommand
        Get
            ' The command is built on the first read and kept in the backing field, so every later
            ' read returns the same object. The Function() True predicate keeps the command
            ' enabled at all times. The other command properties below follow the same pattern.
            If _Command_ThemeAero Is Nothing Then
                _Command_ThemeAero = New RelayCommand(AddressOf ExecuteThemeAero, Function() True)
            End If
            Return _Command_ThemeAero
        End Get
    End Property
    '
    Public ReadOnly Property Command_ThemeVS2012 As RelayCommand
        Get
            If _Command_ThemeVS2012 Is Nothing Then
                _Command_ThemeVS2012 = New RelayCommand(AddressOf ExecuteThemeVS2010, Function() True)
            End If
            Return _Command_ThemeVS2012
        End Get
    End Property
    '
    Public ReadOnly Property Command_ThemeMetro As RelayCommand
        Get
            If _Command_ThemeMetro Is Nothing Then
                _Command_ThemeMetro = New RelayCommand(AddressOf ExecuteThemeMetro, Function() True)
            End If
            Return _Command_ThemeMetro
        End Get
    End Property
    '
    Public ReadOnly Property Command_ThemeOffice2007Silver As RelayCommand
        Get
            If _Command_ThemeOffice2007Silver Is Nothing Then
                _Command_ThemeOffice2007Silver = New RelayCommand(AddressOf ExecuteThemeOffice2007Silver, Function() True)
            End If
            Return _Command_ThemeOffice2007Silver
        End Get
    End Property
    '
    Public ReadOnly Property Command_ThemeOffice2007Blue As RelayCommand
        Get
            If _Command_ThemeOffice2007Blue Is Nothing Then
                _Command_ThemeOffice2007Blue = New RelayCommand(AddressOf ExecuteThemeOffice2007Blue, Function() True)
            End If
            Return _Command_ThemeOffice2007Blue
        End Get
    End Property
    '
    Public ReadOnly Property Command_ThemeOffice2007Black As RelayCommand
        Get
            If _Command_ThemeOffice2007Black Is Nothing Then
                _Command_ThemeOffice2007Black = New RelayCommand(AddressOf ExecuteThemeOffice2007Black, Function() True)
            End If
            Return _Command_ThemeOffice2007Black
        End Get
    End Property
    '
    Public ReadOnly Property Command_ThemeGeneric As RelayCommand
        Get
            If _Command_ThemeGeneric Is Nothing Then
                _Command_ThemeGeneric = New RelayCommand(AddressOf ExecuteThemeGeneric, Function() True)
            End If
            Return _Command_ThemeGeneric
        End Get
    End Property
    '
    '' --> Spiegeln <--
    '
    Public ReadOnly Property Command_EinrichtenSpiegeln As RelayCommand
        Get
            If _Command_EinrichtenSpiegeln Is Nothing Then
                ' Each execution calls ExecuteShowMirror; the command object itself is shared by
                ' all callers of this property.
                _Command_EinrichtenSpiegeln = New RelayCommand(AddressOf ExecuteShowMirror, Function() True)
            End If
            Return _Command_EinrichtenSpiegeln
        End Get
    End Property
    '
    '' --> Dateisystem <--
    '
    Public ReadOnly Property Command_DateisystemImExplorerAnzeigen As RelayCommand
        Get
            If _Command_DateisystemImExplorerAnzeigen Is Nothing Then
                _Command_DateisystemImExplorerAnzeigen = New RelayCommand(AddressOf ShowFilesystemInExplorer, Function() True)
            End If
            Return _Command_DateisystemImExplorerAnzeigen
        End Get
    End Property
    '
    Public ReadOnly Property Command_DateisystemImport As RelayCommand
        Get
            If _Command_DateisystemImport Is Nothing Then
                _Command_DateisystemImport = New RelayCommand(AddressOf ShowFilesystemInExplorerForImport, Function() True)
            End If
            Return _Command_DateisystemImport
        End Get
    End Property
    '
    Public ReadOnly Property Command_DateisystemExport As RelayCommand
        Get
            If _Command_DateisystemExport Is Nothing Then
                _Command_DateisystemExport = New RelayCommand(AddressOf ShowFilesystemInExplorerForExport, Function() True)
            End If
            Return _Command_DateisystemExport
        End Get
    End Property
    '
    Public ReadOnly Property Command_UseThisConvertIDRuleInFilesystemAndWorkspace As RelayCommand
        Get
            If _Command_UseThisConvertIDRuleInFilesystemAndWorkspace Is Nothing Then
                ' Like the other commands, creation is deferred until a binding or caller first
                ' reads the property.
                _Command_UseThisConvertIDRuleInFilesystemAndWorkspace = New RelayCommand(AddressOf UseConvertIDRuleInFilesystemAndWorkspace, Function() True)
            End If
            Return _Command_UseThisConvertIDRuleInFilesystemAndWorkspace
        End Get
    End Property
    '
    '' --> RenameConfigurations <-- 
    '
    Public ReadOnly Property Command_EditConfiguration_Ok As RelayCommand
        Get
            If _Command_EditConfiguration_Ok Is Nothing Then
                _Command_EditConfiguration_Ok = New RelayCommand(AddressOf ConfirmEditConfiguration, Function() True)
            End If
            Return _Command_EditConfiguration_Ok
        End Get
    End Property
    '
    Public ReadOnly Property Command_EditConfiguration_Cancel As RelayCommand
        Get
            If _Command_EditConfiguration_Cancel Is Nothing Then
                _Command_EditConfiguration_Cancel = New RelayCommand(AddressOf CancelEditConfiguration, Function() True)
            End If
            Return _Command_EditConfiguration_Cancel
        End Get
    End Property
    '
    Public ReadOnly Property Command_AssignConfigurationFromFilesystem As RelayCommand
        Get
            If _Command_AssignConfigurationFromFilesystem Is Nothing Then
                ' The assign, add and remove commands only route to their handlers and add no
                ' checks of their own, since their predicates always return True.
                _Command_AssignConfigurationFromFilesystem = New RelayCommand(AddressOf AssignConfigurationsFromLibrary, Function() True)
            End If
            Return _Command_AssignConfigurationFromFilesystem
        End Get
    End Property
    '
    Public ReadOnly Property Command_AssignNewCreatedConfiguration As RelayCommand
        Get
            If _Command_AssignNewCreatedConfiguration Is Nothing Then
                _Command_AssignNewCreatedConfiguration = New RelayCommand(AddressOf AddConfiguration, Function() True)
            End If
            Return _Command_AssignNewCreatedConfiguration
        End Get
    End Property
    '
    Public ReadOnly Property Command_RemoveConfiguration As RelayCommand
        Get
            If _Command_RemoveConfiguration Is Nothing Then
                _Command_RemoveConfiguration = New RelayCommand(AddressOf RemoveConfiguration, Function() True)
            End If
            Return _Command_RemoveConfiguration
        End Get
    End Property
    '
    Public ReadOnly Property Command_CopyConfiguration As RelayCommand
        Get
            If _Command_CopyConfiguration Is Nothing Then
                _Command_CopyConfiguration = New RelayCommand(AddressOf Command_CopyConfiguration_Sub, Function() True)
            End If
            Return _Command_CopyConfiguration
        End Get
    End Property
    '
    Private Sub Command_CopyConfiguration_Sub()
        Try
            ' The copy is taken from the currently selected entry. If nothing is selected this
            ' line throws, the catch shows the message, and the list is left unchanged.
            Dim oConfiguration As ViewModel_RenameConfiguration = VM_RenameConfigurations.SelectedItem.DeepCopy()
            ' The copy is renamed before it is added, using the file system view model's lookup
            ' for the next available standard name with the source entry's name as the starting
            ' point.
            oConfiguration.Name = VM_FileSystem.Get_NextAvailableStandardNameForConfiguration(oConfiguration.Name)
            VM_RenameConfigurations.Add(oConfiguration)
            ' The item is selected only after it has been added. SelectedIndex is then recomputed
            ' from the item's position, so the index and the item refer to the same entry.
            VM_RenameConfigurations.SelectedItem = oConfiguration
            VM_RenameConfigurations.SelectedIndex = VM_RenameConfigurations.IndexOf(VM_RenameConfigurations.SelectedItem)
            Debug.WriteLine("")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Debug.WriteLine("")
    End Sub
    '
    Public ReadOnly Property Command_EditConfiguration As RelayCommand
        Get
            If _Command_EditConfiguration Is Nothing Then
                _Command_EditConfiguration = New RelayCommand(AddressOf Command_EditConfiguration_Sub, Function() True)
            End If
            Return _Command_EditConfiguration
        End Get
    End Property
    '
    Public Sub Command_EditConfiguration_Sub()
        Dim iSelectedIndex As Integer
        Dim oWindow As Window_EditConfiguration
        Try
            VM_RenameConfigurationsDeepCopy = New ViewModel_RenameConfigurations(Me)
            ' The snapshot and the selected index are taken before the dialog opens, because the
            ' dialog receives this view model and can change the list in place.
            VM_RenameConfigurationsDeepCopy = VM_RenameConfigurations.DeepCopy()
            iSelectedIndex = VM_RenameConfigurations.SelectedIndex
            oWindow = New Window_EditConfiguration(Me)
            oWindow.ShowDialog()
            ' Only a dialog result of True keeps the changes made in the dialog.
            If oWindow.DialogResult.HasValue And oWindow.DialogResult.Value Then
                Debug.WriteLine("")
            Else
                Debug.WriteLine("")
                ' Any other result replaces the whole list object with the snapshot, so the
                ' property now holds a different instance than before the dialog. The selection is
                ' then restored from the index saved earlier.
                VM_RenameConfigurations = VM_RenameConfigurationsDeepCopy
                VM_RenameConfigurations.SelectedIndex = iSelectedIndex
            End If
            Debug.WriteLine("")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub
    '
    '' --> Fenstertitel <--
    '
    Private Function Get_WindowTitle(Optional IsApplicationReady As Boolean = False) As String
        Dim oVersion As Version
        Dim sReturn As String = String.Empty
        Try
            Dim sTitle As String = String.Empty
            sTitle = ""
            If IsApplicationReady Then
                oVersion = My.Application.Info.Version
                sTitle = sTitle & "" & oVersion.Major.ToString() & "" & oVersion.Minor.ToString() & "" & oVersion.Build.ToString()
                oVersion = Nothing
            End If
            ' A bitness-dependent suffix is appended whether or not the version part was added.
            If Environment.Is64BitProcess Then
                sTitle = sTitle & ""
            Else
                sTitle = sTitle & ""
            End If
            sReturn = sTitle
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        ' On an exception the message is shown and an empty string is returned, because sReturn is
        ' only assigned after the title has been fully built.
        Return sReturn
    End Function
    '
    '' --> Anwendung neu starten <--
    '
    Private Sub RestartTheApplication()
        Try
            ' Answering No skips saving and goes straight on to the restart.
            If MessageBox.Show(Me.Localize.Message.SaveWorkspace_Messagebox_Text, Me.Localize.Message.SaveWorkspace_Messagebox_Title, MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                ' A failed save keeps this copy running with its workspace.
                If Not Module_WorkspaceFileOperation.Save(Me) Then Exit Sub
            End If
            ShutDownRequested = True
            ' The new instance is started before the current one exits, so both run for a short
            ' time; the flag tells the new one not to close itself for that. If this call throws,
            ' the catch skips the shutdown and the application keeps running.
            My.Settings.IsRestartAfterShutdown = True
            ' Save writes the flag to the user settings before the new process is started, so the
            ' new process can read it when it loads its settings.
            My.Settings.Save()
            ' ResourceAssembly.Location is the path of the application's main assembly, so the
            ' same executable is launched again, without command-line arguments.
            Process.Start(Application.ResourceAssembly.Location)
            Application.Current.Shutdown()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub
    '
    '' --> Zuletzt verwendete Verzeichnisse und Dateien <--
    '
    Public Function Get_LastUsedDirectoryName(sDirectoryName As String, sDefaultDirectoryName As String) As DirectoryInfo
        Dim oReturn As DirectoryInfo = Nothing
        Try
            Dim oDirectory As DirectoryInfo = Nothing
            ' An empty or Nothing name falls back to the default. A non-empty name is used even if
            ' the directory does not exist, because nothing here checks Exists.
            If Not String.IsNullOrEmpty(sDirectoryName) Then
                oDirectory = New DirectoryInfo(sDirectoryName)
            End If
            If oDirectory Is Nothing Then
                ' If the default is also Nothing or empty, or either path is malformed, the
                ' DirectoryInfo constructor throws. The message is then shown and Nothing is
                ' returned, so callers must be ready for a Nothing result.
                oDirectory = New DirectoryInfo(sDefaultDirectoryName)
            End If
            oReturn = oDirectory
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return oReturn
    End Function
    '
    Public Function Get_LastUsedFileName(sFileName As String, sDefaultFileName As String) As FileInfo
        Dim oReturn As FileInfo = Nothing
        Try
            Dim oFile As FileInfo = Nothing
            ' Same fallback as for directories: an empty or Nothing file name switches to the
            ' default, and an existing file is not required.
            If Not String.IsNullOrEmpty(sFileName) Then
                oFile = New FileInfo(sFileName)
            End If
            If oFile Is Nothing Then
                ' A Nothing, empty or malformed default makes the FileInfo constructor throw,
                ' which leads to the message box and a Nothing return value.
                oFile = New FileInfo(sDefaultFileName)
            End If
            oReturn = oFile
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return oReturn
    End Function
    '
End Class
End Namespace
