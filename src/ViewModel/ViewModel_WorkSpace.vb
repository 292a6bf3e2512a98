' Holds the application's workspace state as one view-model that WPF views bind to:
' sub-view-models, windows, the current convert rule and configuration, log file locations, theme
' and language flags, and the backing fields for the commands. The constructor creates the two
' backing collections, stores the instance in a shared field, and only then calls
' InitializeWorkspace, so code reached from there can already use Workspace, Files and
' Anchorables. Most setters store the value and raise PropertyChanged. The setters for DILogFile,
' FILogFile, VM_DefaultMirrorSettings, IsOldWorkspace, ViewModel_RenameConfigurationLibrary,
' VM_FileSystem, Localize and ShutDownRequested only store the value, so assigning them does not
' refresh bindings. Files and Anchorables expose the mutable collections as lazily created
' read-only views.
Imports Microsoft.VisualBasic
Imports System
Imports System.Diagnostics
Imports Helper

Imports System.Data
Imports System.IO
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports PCDMIS_RenameTool.BussinessData
Imports GalaSoft.MvvmLight.Extras

Imports System.Security.Permissions
Imports System.Xml

Imports Xceed.Wpf.AvalonDock
Imports Xceed.Wpf.AvalonDock.Layout
Imports Xceed.Wpf.AvalonDock.Layout.Serialization
Imports System.Windows
Imports System.Windows.Markup

Imports System.Collections.ObjectModel
Imports GalaSoft.MvvmLight.Command

Imports Xceed.Wpf.AvalonDock.Themes

Imports System.Windows.Threading
Imports PCDMIS_RenameTool.ViewModel

Imports PCDMIS_RenameTool.BussinessData.Class_WorkspaceSettings
Namespace ViewModel
<Serializable()>
Partial Public Class ViewModel_WorkSpace
    Inherits ViewModel_Base

    ''' <summary>
    ''' This public field has no property wrapper, unlike VM_WorkspaceSettings, so assigning it
    ''' raises no change notification. Code that binds to theme or settings values reads
    ''' VM_WorkspaceSettings, not this field.
    ''' </summary>
    Public _WorkspaceSettings As Class_WorkspaceSettings
    Private _sDefaultXMLConfigFile As String
    Private _ViewModel_RenameConfigurationLibrary As ViewModel_RenameConfigurations

    ''' <summary>
    ''' The holding object of the statusbar window.
    ''' </summary>
    <Xml.Serialization.XmlIgnore> Private _VM_StatusBar As ViewModel_StatusBar
    <Xml.Serialization.XmlIgnore> Private _AsyncWorker As BackgroundWorker
    <Xml.Serialization.XmlIgnore> Private _Date1 As DateTime

    ''' <summary>
    ''' Backing field for the shared Workspace property. The constructor overwrites it with every
    ''' new instance, so if the class is built more than once, the last instance built is the one
    ''' the rest of the program reaches.
    ''' </summary>
    Private Shared _Workspace As ViewModel_WorkSpace
    <Browsable(False)> Private _sOf As String
    ''' <summary>
    ''' Browsable(False) hides a member from designer property grids, and DebuggerBrowsable Never
    ''' hides it from debugger variable windows. Neither attribute changes runtime behavior or what
    ''' the properties below return.
    ''' </summary>
    <Browsable(False)> Protected _DILogFile As DirectoryInfo
    <DebuggerBrowsable(DebuggerBrowsableState.Never)> Protected _FILogFile As FileInfo
    <DebuggerBrowsable(DebuggerBrowsableState.Never)> <Browsable(False)> Protected _VM_DefaultMirrorSettings As ViewModel_MirrorSettings

    <Browsable(False)> Protected _RenameConfigs As Class_Konfigurations
    <Browsable(False)> Protected _IsOldWorkSpace As Boolean
    <DebuggerBrowsable(DebuggerBrowsableState.Never)> <Browsable(False)> Protected _VM_RenameConfigurations As ViewModel_RenameConfigurations
    <Browsable(False)> <DebuggerBrowsable(DebuggerBrowsableState.Never)> Protected _VM_RenameConfigurationsDeepCopy As ViewModel_RenameConfigurations

    <Browsable(False)> Protected _VM_EquallyNamedConvertIDs As ViewModel_EquallyNamedConvertIDs
    <Browsable(False)> Protected _VM_EquallyNamedConvertID As ViewModel_EquallyNamedConvertID
    <Browsable(False)> Protected _VM_Differenzen As ViewModel_Differenzen


    <Browsable(False)> Protected _Window_Main As Window_Main
    <Browsable(False)> Protected _Window_SelectConvertRuleID As Window_SelectConvertRuleID
    <Browsable(False)> Protected _Window_EditConfiguration As Window_EditConfiguration
    <Browsable(False)> Protected _Window_Mirror As Window_Mirror


    ''' <summary>
    ''' The referenced rule id convert holding object which is currently managed by the render list member
    ''' Alternative Each render object in collection binds to a own data object and can strive on his own
    ''' </summary>
    <Browsable(False)> Protected _CurrentConvertRule As Class_ConvertRuleID

    ''' <summary>
    ''' The referenced rule id convert holding object which is currently managed by the render list member
    ''' Each render object in collection binds to a own data object and can strive on his own
    ''' </summary>
    <Browsable(False)> Protected _CurrentRenameConfiguration As Class_Konfiguration


    ''' <summary>
    ''' Viewmodel Workspace settings
    ''' </summary>
    <Browsable(False)> Protected _VM_WorkspaceSettings As ViewModel_WorkspaceSettings

    <Browsable(False)> Protected _VM_AvailableRenameConfigurations As ViewModel_RenameConfigurations
    <Browsable(False)> Protected _VM_AvailableIDConvertRules As ViewModel_ConvertRuleIDs

    <Browsable(False)> Protected _VM_FileSystem As ViewModel_FileSystem

    ''' <summary>
    ''' NonSerialized keeps this field out of binary serialization of the Serializable class. The
    ''' PCD connection view-model therefore does not travel with a serialized workspace and must be
    ''' assigned again afterwards.
    ''' </summary>
    <NonSerialized> <Browsable(False)> <DebuggerBrowsable(DebuggerBrowsableState.Never)> Protected _VM_PCD As PCDConnectNS.ViewModel.ViewModel_PCDConnect

    <Xml.Serialization.XmlIgnore> <DebuggerBrowsable(DebuggerBrowsableState.Never)> <Browsable(False)> Protected _Localize As Localize
#Region "binding source"

    ''' <summary>
    ''' Public and mutable: items added or removed here show up through Files, because the read-only
    ''' wrapper is a live view that forwards this collection's change events.
    ''' </summary>
    Public _files As ObservableCollection(Of ViewModel_RenameConfiguration)
    <Browsable(False)> Protected _readonyFiles As ReadOnlyObservableCollection(Of ViewModel_RenameConfiguration)

    ''' <summary>
    ''' Backing store for Anchorables. Like _files, changes made here are visible through the
    ''' read-only view and reach its bindings.
    ''' </summary>
    Public _Anchorables As MTObservableCollection(Of Object)
#End Region

    <Browsable(False)> Protected _ReadonyAnchorables As ReadOnlyObservableCollection(Of Object)
    <Browsable(False)> Protected _activeDocument As Object

    ''' <summary>
    ''' Raised by the ActiveDocument setter only when a different reference is assigned, after
    ''' PropertyChanged for ActiveDocument has fired.
    ''' </summary>
    Public Event ActiveDocumentChanged As EventHandler


    Private _ShutDownRequested As Boolean

    ''' <summary>
    ''' The two language flags are independent fields, and neither setter clears the other. Keeping
    ''' exactly one of them set is up to whoever assigns them.
    ''' </summary>
    <Browsable(False)> Protected _IsEnglishSeleted As Boolean
    <Browsable(False)> Protected _IsGermanSelected As Boolean


#Region "Commands"
    ''' <summary>
    ''' The closing command is typed on CancelEventArgs, the argument type of a window's Closing
    ''' event, so its handler receives that object and can set Cancel. The loaded command receives
    ''' RoutedEventArgs in the same way.
    ''' </summary>
    Private _closingCommand As RelayCommand(Of System.ComponentModel.CancelEventArgs)
    Private _loadedCommand As RelayCommand(Of RoutedEventArgs)
    Private _Command_SelectPartProgram As RelayCommand
    Private _SaveCommand As RelayCommand
    Private _SaveAsCommand As RelayCommand
    Private _NewConfigLibraryCommand As RelayCommand
    Private _Command_OpenFolder As RelayCommand
    Private _Command_OpenWorkspace As RelayCommand
    Private _Command_NewWorkspace As RelayCommand
    Private _Command_SaveWorkspace As RelayCommand
    Private _Command_SaveAsWorkspace As RelayCommand
    Private _CloseWorkspaceCommand As RelayCommand
    Private _Command_LanguageGerman As RelayCommand
    Private _Command_LanguageEnglish As RelayCommand
    Private _Command_ProcessPartProgram As RelayCommand
    Private _Command_Test As RelayCommand
    Private _Command_ThemeAero As RelayCommand
    Private _Command_ThemeVS2012 As RelayCommand
    Private _Command_ThemeMetro As RelayCommand
    Private _Command_ThemeOffice2007Silver As RelayCommand
    Private _Command_ThemeOffice2007Blue As RelayCommand
    Private _Command_ThemeOffice2007Black As RelayCommand
    Private _Command_ThemeGeneric As RelayCommand
    Private _Command_EinrichtenSpiegeln As RelayCommand
    Private _Command_DateisystemImExplorerAnzeigen As RelayCommand
    Private _Command_DateisystemImport As RelayCommand
    Private _Command_DateisystemExport As RelayCommand
    Private _Command_UseThisConvertIDRuleInFilesystemAndWorkspace As RelayCommand
    Private _Command_EditConfiguration_Ok As RelayCommand
    Private _Command_EditConfiguration_Cancel As RelayCommand
    Private _Command_AssignConfigurationFromFilesystem As RelayCommand
    Private _Command_AssignNewCreatedConfiguration As RelayCommand
    Private _Command_RemoveConfiguration As RelayCommand
    Private _Command_CopyConfiguration As RelayCommand
    Private _Command_EditConfiguration As RelayCommand
#End Region

    ''' <summary>
    ''' Built once by the ViewModelLocator; becomes the shared Workspace and is initialized before
    ''' the main window reads it.
    ''' </summary>
    Public Sub New()
        ' Both collections must exist before InitializeWorkspace runs and before Files or
        ' Anchorables are first read. The read-only wrappers capture whatever instance these
        ' fields hold at that first read.
        _files = New ObservableCollection(Of ViewModel_RenameConfiguration)
        _Anchorables = New MTObservableCollection(Of Object)
        ' Set before InitializeWorkspace, so any code it reaches that reads the shared Workspace
        ' property gets this instance rather than Nothing or an earlier instance.
        _Workspace = Me
        InitializeWorkspace()
    End Sub

    ''' <summary>
    ''' Returns Nothing until the first instance is constructed, and after that the most recently
    ''' constructed instance.
    ''' </summary>
    Public Shared ReadOnly Property Workspace As ViewModel_WorkSpace
        Get
            Return _Workspace
        End Get
    End Property

    Public Property DILogFile As DirectoryInfo
        Get
            Return _DILogFile
        End Get
        Set(value As DirectoryInfo)
            _DILogFile = value
        End Set
    End Property

    Public Property FILogFile As FileInfo
        Get
            Return _FILogFile
        End Get
        Set(value As FileInfo)
            _FILogFile = value
        End Set
    End Property

    ''' <summary>
    ''' Computed on every read by Get_WindowTitle(False); nothing is cached. None of the setters
    ''' here raise PropertyChanged for Title, so a bound window title refreshes only when that
    ''' notification is raised elsewhere.
    ''' </summary>
    Public ReadOnly Property Title As String
        Get
            Return Get_WindowTitle(False)
        End Get
    End Property

    Public Property VM_DefaultMirrorSettings As ViewModel_MirrorSettings
        Get
            Return _VM_DefaultMirrorSettings
        End Get
        Set(value As ViewModel_MirrorSettings)
            _VM_DefaultMirrorSettings = value
        End Set
    End Property

    Public ReadOnly Property ScaleTransform As System.Windows.Media.ScaleTransform
        Get
            ' Until a status bar view-model is assigned, each read returns a fresh ScaleTransform
            ' with ScaleX and ScaleY of 1, meaning no scaling. Assigning VM_StatusBar raises a
            ' notification for VM_StatusBar, not for ScaleTransform, so a binding to this property
            ' does not switch to the status bar's transform on its own.
            If VM_StatusBar Is Nothing Then
                Return New System.Windows.Media.ScaleTransform()
            End If
            Return VM_StatusBar.ScaleTransform
        End Get
    End Property

    Public Property RenameConfigs As Class_Konfigurations
        Get
            Return _RenameConfigs
        End Get
        Set(value As Class_Konfigurations)
            _RenameConfigs = value
            ' Each notifying setter assigns first and then raises PropertyChanged with NameOf,
            ' which keeps the event name in step with the property name. They raise the event even
            ' when the new value equals the old one.
            OnPropertyChanged(NameOf(RenameConfigs))
        End Set
    End Property

    ''' <summary>
    ''' Plain flag without notification; bindings do not see later changes.
    ''' </summary>
    Public Property IsOldWorkspace As Boolean
        Get
            Return _IsOldWorkSpace
        End Get
        Set(value As Boolean)
            _IsOldWorkSpace = value
        End Set
    End Property

    Public Property VM_RenameConfigurations As ViewModel_RenameConfigurations
        Get
            Return _VM_RenameConfigurations
        End Get
        Set(value As ViewModel_RenameConfigurations)
            _VM_RenameConfigurations = value
            OnPropertyChanged(NameOf(VM_RenameConfigurations))
        End Set
    End Property

    Public Property VM_RenameConfigurationsDeepCopy As ViewModel_RenameConfigurations
        Get
            Return _VM_RenameConfigurationsDeepCopy
        End Get
        Set(value As ViewModel_RenameConfigurations)
            _VM_RenameConfigurationsDeepCopy = value
            OnPropertyChanged(NameOf(VM_RenameConfigurationsDeepCopy))
        End Set
    End Property

    Public Property VM_EquallyNamedConvertIDs As ViewModel_EquallyNamedConvertIDs
        Get
            Return _VM_EquallyNamedConvertIDs
        End Get
        Set(value As ViewModel_EquallyNamedConvertIDs)
            _VM_EquallyNamedConvertIDs = value
            OnPropertyChanged(NameOf(VM_EquallyNamedConvertIDs))
        End Set
    End Property

    Public Property VM_EquallyNamedConvertID As ViewModel_EquallyNamedConvertID
        Get
            Return _VM_EquallyNamedConvertID
        End Get
        Set(value As ViewModel_EquallyNamedConvertID)
            _VM_EquallyNamedConvertID = value
            OnPropertyChanged(NameOf(VM_EquallyNamedConvertID))
        End Set
    End Property

    Public Property VM_Differenzen As ViewModel_Differenzen
        Get
            Return _VM_Differenzen
        End Get
        Set(value As ViewModel_Differenzen)
            _VM_Differenzen = value
            OnPropertyChanged(NameOf(VM_Differenzen))
        End Set
    End Property

    Public Property Window_Main As Window_Main
        Get
            Return _Window_Main
        End Get
        Set(value As Window_Main)
            _Window_Main = value
            OnPropertyChanged(NameOf(Window_Main))
        End Set
    End Property

    Public Property Window_SelectConvertRuleID As Window_SelectConvertRuleID
        Get
            Return _Window_SelectConvertRuleID
        End Get
        Set(value As Window_SelectConvertRuleID)
            _Window_SelectConvertRuleID = value
            OnPropertyChanged(NameOf(Window_SelectConvertRuleID))
        End Set
    End Property

    Public Property Window_EditConfiguration As Window_EditConfiguration
        Get
            Return _Window_EditConfiguration
        End Get
        Set(value As Window_EditConfiguration)
            _Window_EditConfiguration = value
            OnPropertyChanged(NameOf(Window_EditConfiguration))
        End Set
    End Property

    Public Property Window_Mirror As Window_Mirror
        Get
            Return _Window_Mirror
        End Get
        Set(value As Window_Mirror)
            _Window_Mirror = value
            OnPropertyChanged(NameOf(Window_Mirror))
        End Set
    End Property

    Public Property CurrentConvertRule As Class_ConvertRuleID
        Get
            Return _CurrentConvertRule
        End Get
        Set(value As Class_ConvertRuleID)
            _CurrentConvertRule = value
            OnPropertyChanged(NameOf(CurrentConvertRule))
        End Set
    End Property

    Public Property CurrentRenameConfiguration As Class_Konfiguration
        Get
            Return _CurrentRenameConfiguration
        End Get
        Set(value As Class_Konfiguration)
            _CurrentRenameConfiguration = value
            OnPropertyChanged(NameOf(CurrentRenameConfiguration))
        End Set
    End Property

    Public Property VM_StatusBar As ViewModel_StatusBar
        Get
            Return _VM_StatusBar
        End Get
        Set(value As ViewModel_StatusBar)
            _VM_StatusBar = value
            OnPropertyChanged(NameOf(VM_StatusBar))
        End Set
    End Property

    ''' <summary>
    ''' Stores the library without raising PropertyChanged, unlike VM_AvailableRenameConfigurations
    ''' of the same type. A view bound here keeps showing the old library after reassignment.
    ''' </summary>
    Public Property ViewModel_RenameConfigurationLibrary As ViewModel_RenameConfigurations
        Get
            Return _ViewModel_RenameConfigurationLibrary
        End Get
        Set(value As ViewModel_RenameConfigurations)
            _ViewModel_RenameConfigurationLibrary = value
        End Set
    End Property

    Public Property VM_WorkspaceSettings As ViewModel_WorkspaceSettings
        Get
            Return _VM_WorkspaceSettings
        End Get
        Set(value As ViewModel_WorkspaceSettings)
            _VM_WorkspaceSettings = value
            OnPropertyChanged(NameOf(VM_WorkspaceSettings))
        End Set
    End Property

    Public Property VM_AvailableRenameConfigurations As ViewModel_RenameConfigurations
        Get
            Return _VM_AvailableRenameConfigurations
        End Get
        Set(value As ViewModel_RenameConfigurations)
            _VM_AvailableRenameConfigurations = value
            OnPropertyChanged(NameOf(VM_AvailableRenameConfigurations))
        End Set
    End Property

    Public Property VM_AvailableIDConvertRules As ViewModel_ConvertRuleIDs
        Get
            Return _VM_AvailableIDConvertRules
        End Get
        Set(value As ViewModel_ConvertRuleIDs)
            _VM_AvailableIDConvertRules = value
            OnPropertyChanged(NameOf(VM_AvailableIDConvertRules))
        End Set
    End Property

    ''' <summary>
    ''' No change notification, so replacing the file system view-model after views have bound to it
    ''' leaves them on the old instance.
    ''' </summary>
    Public Property VM_FileSystem As ViewModel_FileSystem
        Get
            Return _VM_FileSystem
        End Get
        Set(value As ViewModel_FileSystem)
            _VM_FileSystem = value
        End Set
    End Property

    Public Property VM_PCD As PCDConnectNS.ViewModel.ViewModel_PCDConnect
        Get
            Return _VM_PCD
        End Get
        Set(value As PCDConnectNS.ViewModel.ViewModel_PCDConnect)
            _VM_PCD = value
            OnPropertyChanged(NameOf(VM_PCD))
        End Set
    End Property

    Public Property Localize As Localize
        Get
            Return _Localize
        End Get
        Set(value As Localize)
            _Localize = value
        End Set
    End Property

    Public ReadOnly Property Files As ReadOnlyObservableCollection(Of ViewModel_RenameConfiguration)
        Get
            ' Created on the first read and reused afterwards. If _files were replaced with a new
            ' collection after that first read, Files would keep showing the old one.
            If _readonyFiles Is Nothing Then
                _readonyFiles = New ReadOnlyObservableCollection(Of ViewModel_RenameConfiguration)(_files)
            End If
            Return _readonyFiles
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Anchorables As ReadOnlyObservableCollection(Of Object)
        Get
            ' Same lazy pattern as Files: the wrapper is built once around the _Anchorables
            ' instance that exists at the first read.
            If _ReadonyAnchorables Is Nothing Then
                _ReadonyAnchorables = New ReadOnlyObservableCollection(Of Object)(_Anchorables)
            End If
            Return _ReadonyAnchorables
        End Get
    End Property

    Public Property ActiveDocument As Object
        Get
            Return _activeDocument
        End Get
        Set(value As Object)
            ' Compares references, not values. Assigning the same document twice raises
            ' PropertyChanged and ActiveDocumentChanged once; assigning Nothing over a document
            ' raises both.
            If _activeDocument IsNot value Then
                _activeDocument = value
                OnPropertyChanged(NameOf(ActiveDocument))
                RaiseEvent ActiveDocumentChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Excluded from XML serialization because the theme lives in VM_WorkspaceSettings, not in this
    ''' class. The getter falls back to AERO while the settings are Nothing, but the setter writes
    ''' through VM_WorkspaceSettings without a check, so the settings must be assigned before the
    ''' theme is set or a NullReferenceException follows.
    ''' </summary>
    <Xml.Serialization.XmlIgnore>
    Public Property AvalonTheme As ENUM_AVALONTHEME
        Get
            If VM_WorkspaceSettings Is Nothing Then
                Return ENUM_AVALONTHEME.AERO
            End If
            Return VM_WorkspaceSettings.AvalonTheme
        End Get
        Set(value As ENUM_AVALONTHEME)
            VM_WorkspaceSettings.AvalonTheme = value
            OnPropertyChanged(NameOf(AvalonTheme))
        End Set
    End Property

    ''' <summary>
    ''' Plain flag with no notification; readers poll it rather than bind to it.
    ''' </summary>
    Public Property ShutDownRequested As Boolean
        Get
            Return _ShutDownRequested
        End Get
        Set(value As Boolean)
            _ShutDownRequested = value
        End Set
    End Property

    ''' <summary>
    ''' Bindings must use this property name as spelled. The setter leaves IsGermanSelected
    ''' unchanged.
    ''' </summary>
    Public Property IsEnglishSeleted As Boolean
        Get
            Return _IsEnglishSeleted
        End Get
        Set(value As Boolean)
            _IsEnglishSeleted = value
            OnPropertyChanged(NameOf(IsEnglishSeleted))
        End Set
    End Property

    Public Property IsGermanSelected As Boolean
        Get
            Return _IsGermanSelected
        End Get
        Set(value As Boolean)
            _IsGermanSelected = value
            OnPropertyChanged(NameOf(IsGermanSelected))
        End Set
    End Property

End Class


End Namespace
